' Writes single rows of the [Customer] table through SqlClient: one method inserts a row whose key
' value comes from the caller, and the other overwrites an existing row matched on [ID]. The
' insert reads every column value from a row object by column name. It runs on a connection and
' transaction the caller owns, so the caller must open the connection first and commit or roll
' back afterwards. The update takes each column as a separate argument and opens and disposes its
' own connection from g_strConnectionString, with no SqlTransaction attached, so it is not part of
' any transaction the insert runs in. Both methods send values only as named parameters and turn
' failures, except thread aborts, into ApplicationException with the original exception kept as
' InnerException.
Imports System.Data.SqlClient

#Region " Table: Customer (clsDbCustomer) "

Partial Friend NotInheritable Class clsDbCustomer

#Region " Insert Records With Manually Specified Keys "

    '----------------------------------------------------------------------------------------------
    '	Name		:	InsertManualKeys
    '	Abstract	:	Insert one record with manually specified key(s) to table "Customer".
    '----------------------------------------------------------------------------------------------
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As clsDbCustomer.clsDrCustomer)
        ' Building the command and executing it both sit inside the Try, so any failure reaches
        ' the two handlers below, whether it is a column name drRow does not know or an error
        ' raised by the server.
        Try
            ' [ID] is one of the inserted columns, so the key value comes from drRow and not from
            ' the server; every @name in this statement must match a parameter added below,
            ' because SqlClient binds parameters by name, not by position.
            Const SQL_INSERT As String = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword]) VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @ID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @SyncGuid, @EncryptedPassword)"

            ' The command is created on the caller's connection and enlisted in the caller's
            ' transaction. The connection must already be open, and when a transaction is pending
            ' on it SqlClient rejects a command that does not carry that transaction. Using
            ' disposes only the command and leaves the connection and transaction to the caller.
            Using scCommand As New SqlClient.SqlCommand(SQL_INSERT, scConnection, stTransaction)
                With scCommand
                    ' Each value is read from drRow by column name and assigned to the parameter
                    ' without conversion, so whatever the row returns for a column is sent as it
                    ' is. The SqlDbType fixes the server type, and a value that cannot be
                    ' converted to it fails at ExecuteNonQuery. NVarChar parameters are given no
                    ' size, so SqlClient derives the size from each value.
                    .Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow( _
                        "AccountNumber")
                    .Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = drRow("AccountTypeID")
                    .Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                    .Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = drRow( _
                        "AssessFinanceCharges")
                    .Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                    .Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                    ' Date columns are sent as DateTime, so a row value outside the range
                    ' SqlDbType.DateTime accepts fails at execution rather than being clamped.
                    .Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow( _
                        "CustomDate1")
                    .Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow( _
                        "CustomDate2")
                    .Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow( _
                        "CustomDate3")
                    .Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow( _
                        "CustomDate4")
                    .Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow( _
                        "CustomDate5")
                    ' Float corresponds to a .NET Double, so the five custom numbers travel as
                    ' 8-byte floating point values, not as exact decimals.
                    .Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow( _
                        "CustomNumber1")
                    .Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow( _
                        "CustomNumber2")
                    .Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow( _
                        "CustomNumber3")
                    .Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow( _
                        "CustomNumber4")
                    .Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow( _
                        "CustomNumber5")
                    .Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow( _
                        "CustomText1")
                    .Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow( _
                        "CustomText2")
                    .Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow( _
                        "CustomText3")
                    .Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow( _
                        "CustomText4")
                    .Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow( _
                        "CustomText5")
                    .Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = drRow( _
                        "GlobalCustomer")
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                    .Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = drRow( _
                        "LastStartingDate")
                    .Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = drRow( _
                        "LastClosingDate")
                    ' LastUpdated is copied from the row like every other column; this statement
                    ' does not stamp the current time, so the caller has to set it in the row.
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                    .Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = drRow("LimitPurchase")
                    ' Money parameters take Decimal values and keep four fractional digits on the
                    ' server; the balances, limit, sales, savings and vouchers below use the same
                    ' type.
                    .Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = drRow( _
                        "LastClosingBalance")
                    .Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = drRow( _
                        "PrimaryShipToID")
                    .Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    ' @ID carries the key chosen by the caller; if the table enforces uniqueness
                    ' on [ID], a value already in use makes ExecuteNonQuery throw, and that
                    ' exception is wrapped below.
                    .Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    .Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = drRow( _
                        "LayawayCustomer")
                    .Parameters.Add("@Employee", SqlDbType.Bit).Value = drRow("Employee")
                    .Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = drRow("FirstName")
                    .Parameters.Add("@LastName", SqlDbType.NVarChar).Value = drRow("LastName")
                    .Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                    .Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                    .Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                    .Parameters.Add("@AccountBalance", SqlDbType.Money).Value = drRow( _
                        "AccountBalance")
                    .Parameters.Add("@CreditLimit", SqlDbType.Money).Value = drRow( _
                        "CreditLimit")
                    .Parameters.Add("@TotalSales", SqlDbType.Money).Value = drRow("TotalSales")
                    .Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = drRow( _
                        "AccountOpened")
                    .Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = drRow("LastVisit")
                    .Parameters.Add("@TotalVisits", SqlDbType.Int).Value = drRow("TotalVisits")
                    .Parameters.Add("@TotalSavings", SqlDbType.Money).Value = drRow( _
                        "TotalSavings")
                    ' CurrentDiscount is sent as Real (single precision) and PriceLevel as
                    ' SmallInt, whose range is -32768 to 32767, so a larger row value fails the
                    ' conversion when the command runs.
                    .Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = drRow( _
                        "CurrentDiscount")
                    .Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow( _
                        "PriceLevel")
                    .Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = drRow("TaxExempt")
                    .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
                    .Parameters.Add("@Title", SqlDbType.NVarChar).Value = drRow("Title")
                    .Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow( _
                        "EmailAddress")
                    .Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
                    .Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = drRow( _
                        "PictureName")
                    .Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = drRow( _
                        "DefaultShippingServiceID")
                    .Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow( _
                        "PhoneNumber")
                    .Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                    .Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
                    .Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                    .Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
                    ' SyncGuid is sent as UniqueIdentifier, so the row must hold a Guid for this
                    ' column.
                    .Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow( _
                        "SyncGuid")
                    .Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = drRow( _
                        "EncryptedPassword")
                    ' The affected-row count is not checked, and nothing is committed here; the
                    ' new row stays part of the caller's open transaction and is undone if the
                    ' caller rolls back stTransaction.
                    .ExecuteNonQuery()
                End With
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            ' This clause is listed before the general handler so that a thread abort propagates
            ' with its own type instead of being wrapped as an ApplicationException.
            Throw
        Catch ex As Exception
            ' Any other failure becomes an ApplicationException whose message starts with
            ' clsDbCustomer.Insert and appends the original message. The original exception is
            ' kept as InnerException, so its stack trace and any SqlException error numbers are
            ' still available there.
            Throw New ApplicationException( _
                "clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & _
                ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " Update Records By Key(s) "

    '----------------------------------------------------------------------------------------------
    '	Name		:	Update
    '	Abstract	:	Update one record in table "Customer" identified by key(s).
    '----------------------------------------------------------------------------------------------
    Friend Shared Sub Update(ByVal strAccountNumber As String, _
        ByVal intAccountTypeID As Integer, _
        ByVal strAddress2 As String, _
        ByVal blnAssessFinanceCharges As Boolean, _
        ByVal strCompany As String, _
        ByVal strCountry As String, _
        ByVal dtCustomDate1 As System.Nullable(Of DateTime), _
        ByVal dtCustomDate2 As System.Nullable(Of DateTime), _
        ByVal dtCustomDate3 As System.Nullable(Of DateTime), _
        ByVal dtCustomDate4 As System.Nullable(Of DateTime), _
        ByVal dtCustomDate5 As System.Nullable(Of DateTime), _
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
        ByVal dtLastStartingDate As System.Nullable(Of DateTime), _
        ByVal dtLastClosingDate As System.Nullable(Of DateTime), _
        ByVal dtLastUpdated As DateTime, _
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
        ByVal guidSyncGuid As System.Guid, _
        ByVal strEncryptedPassword As String)
        ' Opening the connection also happens inside the Try, so a connection failure is handled
        ' by the same two catch clauses as a failing statement.
        Try
            ' [ID] appears only in the WHERE clause and never in SET, so this method can change
            ' every other column but not the key. All listed columns are overwritten together, so
            ' callers must pass the current values for any columns they do not mean to change.
            Const SQL_UPDATE As String = "UPDATE [Customer] SET [AccountNumber] = @AccountNumber, [AccountTypeID] = @AccountTypeID, [Address2] = @Address2, [AssessFinanceCharges] = @AssessFinanceCharges, [Company] = @Company, [Country] = @Country, [CustomDate1] = @CustomDate1, [CustomDate2] = @CustomDate2, [CustomDate3] = @CustomDate3, [CustomDate4] = @CustomDate4, [CustomDate5] = @CustomDate5, [CustomNumber1] = @CustomNumber1, [CustomNumber2] = @CustomNumber2, [CustomNumber3] = @CustomNumber3, [CustomNumber4] = @CustomNumber4, [CustomNumber5] = @CustomNumber5, [CustomText1] = @CustomText1, [CustomText2] = @CustomText2, [CustomText3] = @CustomText3, [CustomText4] = @CustomText4, [CustomText5] = @CustomText5, [GlobalCustomer] = @GlobalCustomer, [HQID] = @HQID, [LastStartingDate] = @LastStartingDate, [LastClosingDate] = @LastClosingDate, [LastUpdated] = @LastUpdated, [LimitPurchase] = @LimitPurchase, [LastClosingBalance] = @LastClosingBalance, [PrimaryShipToID] = @PrimaryShipToID, [State] = @State, [StoreID] = @StoreID, [LayawayCustomer] = @LayawayCustomer, [Employee] = @Employee, [FirstName] = @FirstName, [LastName] = @LastName, [Address] = @Address, [City] = @City, [Zip] = @Zip, [AccountBalance] = @AccountBalance, [CreditLimit] = @CreditLimit, [TotalSales] = @TotalSales, [AccountOpened] = @AccountOpened, [LastVisit] = @LastVisit, [TotalVisits] = @TotalVisits, [TotalSavings] = @TotalSavings, [CurrentDiscount] = @CurrentDiscount, [PriceLevel] = @PriceLevel, [TaxExempt] = @TaxExempt, [Notes] = @Notes, [Title] = @Title, [EmailAddress] = @EmailAddress, [TaxNumber] = @TaxNumber, [PictureName] = @PictureName, [DefaultShippingServiceID] = @DefaultShippingServiceID, [PhoneNumber] = @PhoneNumber, [FaxNumber] = @FaxNumber, [CashierID] = @CashierID, [SalesRepID] = @SalesRepID, [Vouchers] = @Vouchers, [SyncGuid] = @SyncGuid, [EncryptedPassword] = @EncryptedPassword WHERE [ID] = @ID"

            ' A fresh connection is opened from the shared g_strConnectionString rather than taken
            ' as an argument, and no SqlTransaction is attached to it, so this update cannot share
            ' a transaction with InsertManualKeys or be rolled back together with it.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(SQL_UPDATE, scConnection)
                    With scCommand
                        ' @ID is added first although it appears last in the statement; SqlClient
                        ' binds parameters by name, so the order of the Add calls does not matter
                        ' as long as every @name in SQL_UPDATE is added.
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        ' Plain String arguments are assigned directly. A Nothing here leaves the
                        ' parameter Value null, which SqlClient treats as a parameter that was not
                        ' supplied. Only Notes and EncryptedPassword are mapped to DBNull below,
                        ' so every other text argument needs a non-Nothing value such as
                        ' String.Empty.
                        .Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                        .Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
                        .Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                        .Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
                        .Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                        .Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                        ' Each nullable date is written as DBNull when it has no value and as its
                        ' DateTime otherwise. For example, passing Nothing for dtCustomDate1 gives
                        ' HasValue = False, the test is True and [CustomDate1] is set to NULL,
                        ' while passing a date stores that date. CBool only restates the Boolean
                        ' comparison.
                        If CBool(dtCustomDate1.HasValue = False) Then
                            .Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = System.DBNull.Value
                        Else
                            .Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1.Value
                        End If
                        If CBool(dtCustomDate2.HasValue = False) Then
                            .Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = System.DBNull.Value
                        Else
                            .Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2.Value
                        End If
                        If CBool(dtCustomDate3.HasValue = False) Then
                            .Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = System.DBNull.Value
                        Else
                            .Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3.Value
                        End If
                        If CBool(dtCustomDate4.HasValue = False) Then
                            .Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = System.DBNull.Value
                        Else
                            .Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4.Value
                        End If
                        If CBool(dtCustomDate5.HasValue = False) Then
                            .Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = System.DBNull.Value
                        Else
                            .Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5.Value
                        End If
                        ' Unlike the dates, these five numbers are not nullable, so an update
                        ' always writes a number to each of them, 0 when the caller passes the
                        ' Double default.
                        .Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                        .Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                        .Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                        .Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                        .Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                        .Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                        .Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                        .Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                        .Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                        .Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                        .Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                        ' LastStartingDate and LastClosingDate follow the same Nothing-to-DBNull
                        ' rule as the custom dates, so either column can be cleared by passing
                        ' Nothing.
                        If CBool(dtLastStartingDate.HasValue = False) Then
                            .Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = System.DBNull.Value
                        Else
                            .Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate.Value
                        End If
                        If CBool(dtLastClosingDate.HasValue = False) Then
                            .Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = System.DBNull.Value
                        Else
                            .Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate.Value
                        End If
                        ' LastUpdated, AccountOpened and LastVisit are non-nullable and sent as
                        ' given. The default Date value lies below the earliest value
                        ' SqlDbType.DateTime accepts, so an unset Date makes ExecuteNonQuery fail,
                        ' and these columns cannot be cleared from here.
                        .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                        .Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
                        ' Decimals are sent as Money, which keeps four fractional digits; a value
                        ' outside the Money range fails when the command runs.
                        .Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
                        .Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
                        .Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                        .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                        .Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
                        .Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
                        .Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
                        .Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
                        .Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                        .Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                        .Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                        .Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
                        .Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
                        .Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
                        .Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
                        .Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
                        .Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
                        .Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
                        ' Single goes to Real and Short to SmallInt without loss, which matches
                        ' the types InsertManualKeys uses for the same columns.
                        .Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
                        .Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                        .Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
                        ' Notes and EncryptedPassword are the only text arguments whose Nothing is
                        ' turned into DBNull, so only these two text columns can be set to NULL
                        ' here; an empty string is stored as an empty string.
                        If (strNotes Is Nothing) Then
                            .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = System.DBNull.Value
                        Else
                            .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                        End If
                        .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                        .Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                        .Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                        .Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                        .Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
                        .Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                        .Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                        .Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                        .Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                        .Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                        ' A Guid structure cannot be Nothing, so [SyncGuid] always receives a
                        ' value and cannot be cleared by this method.
                        .Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                        ' This uses the same Nothing-to-DBNull mapping as Notes; the string is
                        ' stored exactly as passed, with no hashing or encryption done here.
                        If (strEncryptedPassword Is Nothing) Then
                            .Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = System.DBNull.Value
                        Else
                            .Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = strEncryptedPassword
                        End If
                        ' The number of affected rows is discarded, so an intID that matches no
                        ' row leaves the table unchanged and the method returns without an error.
                        .ExecuteNonQuery()
                    End With
                End Using
                ' This line closes the connection on the success path. If anything above throws,
                ' the line is skipped, and End Using disposes the connection, which closes it as
                ' well.
                scConnection.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            ' As in the insert, a thread abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' Other failures become an ApplicationException prefixed with clsDbCustomer.Update and
            ' keep the original exception as InnerException; callers that need SqlException
            ' details must read them from there.
            Throw New ApplicationException( _
                "clsDbCustomer.Update: Error updating record in table ""Customer"": " & _
                ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
#End Region
