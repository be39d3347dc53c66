' Both Update overloads overwrite every column of the Customer rows whose ID matches, using one
' parameterized UPDATE statement run on the connection and transaction the caller passes in. The
' first overload takes each column value as a separate argument and turns empty Nullable dates and
' Nothing for Notes or EncryptedPassword into SQL NULL. The second reads the same columns by name
' from a clsDrCustomer and binds each value unchanged. Both run identical SQL text and report
' failures the same way: ThreadAbortException passes through untouched, and any other exception is
' wrapped in an ApplicationException. Opening the connection and committing or rolling back the
' transaction stay with the caller.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

    ''' <summary>
    ''' Writes all 61 data columns in one statement, so a caller wanting to change one field must
    ''' still pass the current values of all the others, or they are overwritten. The argument order
    ''' here differs from the column order in the SQL; binding is by parameter name, so only the
    ''' names must match. If no row has the given ID, the UPDATE affects zero rows and no error is
    ''' raised.
    ''' </summary>
    Friend Shared Sub Update(
        ByVal scConnection As SqlConnection,
        ByVal stTransaction As SqlTransaction,
        ByVal strAccountNumber As String,
        ByVal intAccountTypeID As Integer,
        ByVal strAddress2 As String,
        ByVal blnAssessFinanceCharges As Boolean,
        ByVal strCompany As String,
        ByVal strCountry As String,
        ByVal dtCustomDate1 As Date?,
        ByVal dtCustomDate2 As Date?,
        ByVal dtCustomDate3 As Date?,
        ByVal dtCustomDate4 As Date?,
        ByVal dtCustomDate5 As Date?,
        ByVal dblCustomNumber1 As Double,
        ByVal dblCustomNumber2 As Double,
        ByVal dblCustomNumber3 As Double,
        ByVal dblCustomNumber4 As Double,
        ByVal dblCustomNumber5 As Double,
        ByVal strCustomText1 As String,
        ByVal strCustomText2 As String,
        ByVal strCustomText3 As String,
        ByVal strCustomText4 As String,
        ByVal strCustomText5 As String,
        ByVal blnGlobalCustomer As Boolean,
        ByVal intHQID As Integer,
        ByVal dtLastStartingDate As Date?,
        ByVal dtLastClosingDate As Date?,
        ByVal dtLastUpdated As Date,
        ByVal blnLimitPurchase As Boolean,
        ByVal decLastClosingBalance As Decimal,
        ByVal intPrimaryShipToID As Integer,
        ByVal strState As String,
        ByVal intStoreID As Integer,
        ByVal intID As Integer,
        ByVal blnLayawayCustomer As Boolean,
        ByVal blnEmployee As Boolean,
        ByVal strFirstName As String,
        ByVal strLastName As String,
        ByVal strAddress As String,
        ByVal strCity As String,
        ByVal strZip As String,
        ByVal decAccountBalance As Decimal,
        ByVal decCreditLimit As Decimal,
        ByVal decTotalSales As Decimal,
        ByVal dtAccountOpened As Date,
        ByVal dtLastVisit As Date,
        ByVal intTotalVisits As Integer,
        ByVal decTotalSavings As Decimal,
        ByVal sngCurrentDiscount As Single,
        ByVal shtPriceLevel As Short,
        ByVal blnTaxExempt As Boolean,
        ByVal strNotes As String,
        ByVal strTitle As String,
        ByVal strEmailAddress As String,
        ByVal strTaxNumber As String,
        ByVal strPictureName As String,
        ByVal intDefaultShippingServiceID As Integer,
        ByVal strPhoneNumber As String,
        ByVal strFaxNumber As String,
        ByVal intCashierID As Integer,
        ByVal intSalesRepID As Integer,
        ByVal decVouchers As Decimal,
        ByVal guidSyncGuid As Guid,
        ByVal strEncryptedPassword As String
    )
        ' Covers both building and running the command, so a bad argument found while binding is
        ' wrapped the same way as a database error.
        Try
            ' Every @name here needs a matching Parameters.Add below, or SQL Server reports an
            ' undeclared variable. This text is repeated word for word in the other overload, so a
            ' column added or removed must be changed in both places.
            Dim strSQL As String = "UPDATE [Customer] SET [AccountNumber] = @AccountNumber, [AccountTypeID] = @AccountTypeID, [Address2] = @Address2, [AssessFinanceCharges] = @AssessFinanceCharges, [Company] = @Company, [Country] = @Country, [CustomDate1] = @CustomDate1, [CustomDate2] = @CustomDate2, [CustomDate3] = @CustomDate3, [CustomDate4] = @CustomDate4, [CustomDate5] = @CustomDate5, [CustomNumber1] = @CustomNumber1, [CustomNumber2] = @CustomNumber2, [CustomNumber3] = @CustomNumber3, [CustomNumber4] = @CustomNumber4, [CustomNumber5] = @CustomNumber5, [CustomText1] = @CustomText1, [CustomText2] = @CustomText2, [CustomText3] = @CustomText3, [CustomText4] = @CustomText4, [CustomText5] = @CustomText5, [GlobalCustomer] = @GlobalCustomer, [HQID] = @HQID, [LastStartingDate] = @LastStartingDate, [LastClosingDate] = @LastClosingDate, [LastUpdated] = @LastUpdated, [LimitPurchase] = @LimitPurchase, [LastClosingBalance] = @LastClosingBalance, [PrimaryShipToID] = @PrimaryShipToID, [State] = @State, [StoreID] = @StoreID, [LayawayCustomer] = @LayawayCustomer, [Employee] = @Employee, [FirstName] = @FirstName, [LastName] = @LastName, [Address] = @Address, [City] = @City, [Zip] = @Zip, [AccountBalance] = @AccountBalance, [CreditLimit] = @CreditLimit, [TotalSales] = @TotalSales, [AccountOpened] = @AccountOpened, [LastVisit] = @LastVisit, [TotalVisits] = @TotalVisits, [TotalSavings] = @TotalSavings, [CurrentDiscount] = @CurrentDiscount, [PriceLevel] = @PriceLevel, [TaxExempt] = @TaxExempt, [Notes] = @Notes, [Title] = @Title, [EmailAddress] = @EmailAddress, [TaxNumber] = @TaxNumber, [PictureName] = @PictureName, [DefaultShippingServiceID] = @DefaultShippingServiceID, [PhoneNumber] = @PhoneNumber, [FaxNumber] = @FaxNumber, [CashierID] = @CashierID, [SalesRepID] = @SalesRepID, [Vouchers] = @Vouchers, [SyncGuid] = @SyncGuid, [EncryptedPassword] = @EncryptedPassword WHERE [ID] = @ID"
            ' The Using block disposes only the command; the connection must already be open and
            ' stays open afterwards. When the connection has a pending transaction, SqlClient
            ' refuses to run a command that is not enlisted in it, which is why stTransaction is
            ' passed here.
            Using scRecord As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Added first although it appears last in the SQL; SqlClient matches parameters by
                ' name, so the order of the Add calls does not matter.
                scRecord.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' No size is given for NVarChar, so SqlClient takes the size from the string. A
                ' string argument left as Nothing sets Value to null, and SqlClient then reports
                ' the parameter as not supplied when the command runs. Apart from Notes and
                ' EncryptedPassword, callers must therefore pass a real string, even an empty one.
                scRecord.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                scRecord.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
                scRecord.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                scRecord.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
                scRecord.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                scRecord.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                ' An empty Date? stores SQL NULL. For example, a Date? with no value binds
                ' DBNull.Value. One that holds a date falls to the Else branch, where boxing the
                ' Nullable yields the plain Date and SqlClient sends it as DateTime.
                If (Not dtCustomDate1.HasValue) Then
                    scRecord.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scRecord.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
                End If
                ' Same null mapping as CustomDate1. Each of the five custom dates is checked on
                ' its own, so any mix of NULL and set dates can be written.
                If (Not dtCustomDate2.HasValue) Then
                    scRecord.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scRecord.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
                End If
                If (Not dtCustomDate3.HasValue) Then
                    scRecord.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scRecord.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
                End If
                If (Not dtCustomDate4.HasValue) Then
                    scRecord.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scRecord.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
                End If
                If (Not dtCustomDate5.HasValue) Then
                    scRecord.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scRecord.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
                End If
                ' Float is SQL Server's eight-byte floating type and matches Double exactly. These
                ' numbers are not Nullable, so a custom number can only be stored as a value, with
                ' 0 rather than NULL when unused.
                scRecord.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                scRecord.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                scRecord.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                scRecord.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                scRecord.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                ' Custom texts have no Nothing check and follow the same rule as the other plain
                ' strings: Nothing fails when the command runs.
                scRecord.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                scRecord.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                scRecord.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                scRecord.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                scRecord.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                scRecord.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
                scRecord.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' The two closing-period dates use the same HasValue check as the custom dates, so
                ' either can be cleared to NULL.
                If (Not dtLastStartingDate.HasValue) Then
                    scRecord.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scRecord.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
                End If
                If (Not dtLastClosingDate.HasValue) Then
                    scRecord.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scRecord.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
                End If
                ' LastUpdated comes from the caller, not from the server clock, and is a plain
                ' Date. An unset Date, whose default lies below the SQL DateTime range, is
                ' rejected when the command runs; the same holds for AccountOpened and LastVisit.
                scRecord.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scRecord.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
                ' Money accepts Decimal directly. A value outside the range of the SQL money type
                ' makes the command fail, and the error is wrapped below.
                scRecord.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
                scRecord.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
                scRecord.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                scRecord.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scRecord.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
                scRecord.Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
                scRecord.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
                scRecord.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
                scRecord.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                scRecord.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                scRecord.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                ' Balance, limit and sales totals are written exactly as given. Nothing here
                ' recalculates or checks them against each other, for instance the balance against
                ' the credit limit.
                scRecord.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
                scRecord.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
                scRecord.Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
                scRecord.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
                scRecord.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
                ' TotalVisits is set outright rather than incremented, so the caller must pass the
                ' new total.
                scRecord.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
                scRecord.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
                ' Real is the four-byte float that matches Single, and SmallInt matches Short, so
                ' neither value is widened or narrowed on the way.
                scRecord.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
                scRecord.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                scRecord.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
                ' Notes is one of only two strings mapped to NULL when Nothing; an empty string is
                ' still stored as an empty string, not NULL.
                If strNotes Is Nothing Then
                    scRecord.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scRecord.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                End If
                scRecord.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scRecord.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scRecord.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                scRecord.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                scRecord.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
                scRecord.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                scRecord.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                scRecord.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scRecord.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                scRecord.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                ' Guid is a structure and cannot be Nothing, so this column always receives a
                ' value.
                scRecord.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' The second string with a Nothing-to-NULL mapping. The value is stored exactly as
                ' passed; no transformation happens in this method.
                If strEncryptedPassword Is Nothing Then
                    scRecord.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scRecord.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = strEncryptedPassword
                End If
                ' The affected-row count that ExecuteNonQuery returns is discarded, so callers
                ' cannot tell here whether a row matched @ID.
                scRecord.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A bare Throw lets the thread abort continue with its original stack, so it is not
            ' wrapped by the general handler below.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, so SqlException details such as
            ' the error number remain reachable. The transaction is left as it is; rolling back
            ' after this error is the caller's job.
            Throw New ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds each value read from drRow by column name, with no HasValue or Nothing checks. Any
    ''' null handling therefore depends entirely on what drRow returns for that column. The SQL, the
    ''' parameter names and the SQL types are the same as in the other overload.
    ''' </summary>
    Friend Shared Sub Update(
        ByVal scConnection As SqlConnection,
        ByVal stTransaction As SqlTransaction,
        ByVal drRow As clsDrCustomer
    )
        ' As in the first overload, column lookups on drRow happen inside this Try, so an
        ' exception they raise is wrapped with the same message prefix.
        Try
            ' Must stay identical to the statement in the other overload; both are edited together
            ' when the Customer columns change.
            Dim strSQL As String = "UPDATE [Customer] SET [AccountNumber] = @AccountNumber, [AccountTypeID] = @AccountTypeID, [Address2] = @Address2, [AssessFinanceCharges] = @AssessFinanceCharges, [Company] = @Company, [Country] = @Country, [CustomDate1] = @CustomDate1, [CustomDate2] = @CustomDate2, [CustomDate3] = @CustomDate3, [CustomDate4] = @CustomDate4, [CustomDate5] = @CustomDate5, [CustomNumber1] = @CustomNumber1, [CustomNumber2] = @CustomNumber2, [CustomNumber3] = @CustomNumber3, [CustomNumber4] = @CustomNumber4, [CustomNumber5] = @CustomNumber5, [CustomText1] = @CustomText1, [CustomText2] = @CustomText2, [CustomText3] = @CustomText3, [CustomText4] = @CustomText4, [CustomText5] = @CustomText5, [GlobalCustomer] = @GlobalCustomer, [HQID] = @HQID, [LastStartingDate] = @LastStartingDate, [LastClosingDate] = @LastClosingDate, [LastUpdated] = @LastUpdated, [LimitPurchase] = @LimitPurchase, [LastClosingBalance] = @LastClosingBalance, [PrimaryShipToID] = @PrimaryShipToID, [State] = @State, [StoreID] = @StoreID, [LayawayCustomer] = @LayawayCustomer, [Employee] = @Employee, [FirstName] = @FirstName, [LastName] = @LastName, [Address] = @Address, [City] = @City, [Zip] = @Zip, [AccountBalance] = @AccountBalance, [CreditLimit] = @CreditLimit, [TotalSales] = @TotalSales, [AccountOpened] = @AccountOpened, [LastVisit] = @LastVisit, [TotalVisits] = @TotalVisits, [TotalSavings] = @TotalSavings, [CurrentDiscount] = @CurrentDiscount, [PriceLevel] = @PriceLevel, [TaxExempt] = @TaxExempt, [Notes] = @Notes, [Title] = @Title, [EmailAddress] = @EmailAddress, [TaxNumber] = @TaxNumber, [PictureName] = @PictureName, [DefaultShippingServiceID] = @DefaultShippingServiceID, [PhoneNumber] = @PhoneNumber, [FaxNumber] = @FaxNumber, [CashierID] = @CashierID, [SalesRepID] = @SalesRepID, [Vouchers] = @Vouchers, [SyncGuid] = @SyncGuid, [EncryptedPassword] = @EncryptedPassword WHERE [ID] = @ID"
            Using scRecord As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The column name in quotes must match the name drRow uses. Whatever object comes
                ' back is given to SqlClient as it is, and SqlClient converts it to the declared
                ' SqlDbType when the command runs.
                scRecord.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scRecord.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
                scRecord.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = drRow("AccountTypeID")
                scRecord.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                scRecord.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = drRow("AssessFinanceCharges")
                scRecord.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                scRecord.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                ' Unlike the other overload, no HasValue test happens here. A NULL date can only
                ' reach the database if drRow itself returns a database null value.
                scRecord.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
                scRecord.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
                scRecord.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
                scRecord.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
                scRecord.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
                scRecord.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
                scRecord.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
                scRecord.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
                scRecord.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
                scRecord.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
                scRecord.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
                scRecord.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
                scRecord.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
                scRecord.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
                scRecord.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
                scRecord.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = drRow("GlobalCustomer")
                scRecord.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                ' The closing-period dates are passed straight through, with the same rule as the
                ' custom dates.
                scRecord.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = drRow("LastStartingDate")
                scRecord.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = drRow("LastClosingDate")
                ' LastUpdated is copied from the row, so the caller must set it before calling if
                ' the timestamp should change.
                scRecord.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                scRecord.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = drRow("LimitPurchase")
                scRecord.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = drRow("LastClosingBalance")
                scRecord.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = drRow("PrimaryShipToID")
                scRecord.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                scRecord.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scRecord.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = drRow("LayawayCustomer")
                scRecord.Parameters.Add("@Employee", SqlDbType.Bit).Value = drRow("Employee")
                scRecord.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = drRow("FirstName")
                scRecord.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = drRow("LastName")
                scRecord.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                scRecord.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                scRecord.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                scRecord.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = drRow("AccountBalance")
                scRecord.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = drRow("CreditLimit")
                scRecord.Parameters.Add("@TotalSales", SqlDbType.Money).Value = drRow("TotalSales")
                scRecord.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = drRow("AccountOpened")
                scRecord.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = drRow("LastVisit")
                scRecord.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = drRow("TotalVisits")
                scRecord.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = drRow("TotalSavings")
                scRecord.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = drRow("CurrentDiscount")
                scRecord.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
                scRecord.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = drRow("TaxExempt")
                ' Notes receives no Nothing-to-NULL mapping here; the value from drRow is bound
                ' unchanged.
                scRecord.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
                scRecord.Parameters.Add("@Title", SqlDbType.NVarChar).Value = drRow("Title")
                scRecord.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                scRecord.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
                scRecord.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = drRow("PictureName")
                scRecord.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = drRow("DefaultShippingServiceID")
                scRecord.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                scRecord.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                scRecord.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
                scRecord.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                scRecord.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
                scRecord.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                ' EncryptedPassword is also bound unchanged, with no Nothing check as in the first
                ' overload.
                scRecord.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = drRow("EncryptedPassword")
                ' As above, the number of rows changed is not checked, so a row whose ID matches
                ' nothing updates silently.
                scRecord.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' The thread abort passes through unwrapped, as in the first overload.
            Throw
        Catch ex As Exception
            ' Same message prefix as the first overload, so a caller cannot tell from the message
            ' which overload failed.
            Throw New ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & ex.Message, ex)
        End Try
    End Sub

End Class
