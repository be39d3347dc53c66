' Writes one supplier record into the Supplier table through SqlClient, in three variants that
' share the same column list and parameter types. InsertAutoKeys takes values from a clsDrSupplier
' row and leaves ID to the database. It then reads the generated key back with SELECT @@Identity
' and stores it in the row's ID column. InsertManualKeys also reads from the row but sends the
' caller's ID with the other columns, and reads nothing back. Insert takes each column value as an
' argument, runs both of its commands inside the caller's transaction, and returns the generated
' key instead of writing it anywhere.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplier

#Region " Insert methods and overloads "

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Insert a row to table "Supplier"
  ''' </summary>
  ''' <param name="scConnection">The open cnnection to database</param>
  ''' <param name="drRow">DataRow being inserted</param>
  ''' -----------------------------------------------------------------------------
  Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrSupplier)

    ' Any failure in building or running either command is caught below and rethrown as an
    ' ApplicationException. The row's ID is assigned only if both the insert and the identity read
    ' succeed.
    Try
      ' The column list and the VALUES list pair up by position, 36 entries each, and ID is left
      ' out so the database generates it. Adding or removing a column means editing both lists at
      ' the same place and adding or removing the matching parameter below.
      Dim strSQL As String = _
        "INSERT INTO [Supplier] " & _
        "(" & _
          "[Country], " & _
          "[HQID], " & _
          "[LastUpdated], " & _
          "[State], " & _
          "[SupplierName], " & _
          "[ContactName], " & _
          "[Address1], " & _
          "[Address2], " & _
          "[City], " & _
          "[Zip], " & _
          "[EmailAddress], " & _
          "[WebPageAddress], " & _
          "[Code], " & _
          "[AccountNumber], " & _
          "[TaxNumber], " & _
          "[CurrencyID], " & _
          "[PhoneNumber], " & _
          "[FaxNumber], " & _
          "[CustomText1], " & _
          "[CustomText2], " & _
          "[CustomText3], " & _
          "[CustomText4], " & _
          "[CustomText5], " & _
          "[CustomNumber1], " & _
          "[CustomNumber2], " & _
          "[CustomNumber3], " & _
          "[CustomNumber4], " & _
          "[CustomNumber5], " & _
          "[CustomDate1], " & _
          "[CustomDate2], " & _
          "[CustomDate3], " & _
          "[CustomDate4], " & _
          "[CustomDate5], " & _
          "[Notes], " & _
          "[Terms], " & _
          "[SyncGuid]" & _
        ") VALUES (" & _
          "@Country, " & _
          "@HQID, " & _
          "@LastUpdated, " & _
          "@State, " & _
          "@SupplierName, " & _
          "@ContactName, " & _
          "@Address1, " & _
          "@Address2, " & _
          "@City, " & _
          "@Zip, " & _
          "@EmailAddress, " & _
          "@WebPageAddress, " & _
          "@Code, " & _
          "@AccountNumber, " & _
          "@TaxNumber, " & _
          "@CurrencyID, " & _
          "@PhoneNumber, " & _
          "@FaxNumber, " & _
          "@CustomText1, " & _
          "@CustomText2, " & _
          "@CustomText3, " & _
          "@CustomText4, " & _
          "@CustomText5, " & _
          "@CustomNumber1, " & _
          "@CustomNumber2, " & _
          "@CustomNumber3, " & _
          "@CustomNumber4, " & _
          "@CustomNumber5, " & _
          "@CustomDate1, " & _
          "@CustomDate2, " & _
          "@CustomDate3, " & _
          "@CustomDate4, " & _
          "@CustomDate5, " & _
          "@Notes, " & _
          "@Terms, " & _
          "@SyncGuid" & _
        ")"

      ' The command gets no transaction. SqlClient rejects a command without a transaction on a
      ' connection that has a pending local transaction, so the caller must pass an open
      ' connection with no transaction in progress. Otherwise it should use Insert, which takes
      ' the transaction.
      Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
        ' Parameters bind to the placeholders by name, so the order of these Add calls does not
        ' matter, but each name must match a placeholder exactly. Whatever the row's indexer
        ' returns for a column is passed unchanged as the parameter value. No Size is given, so
        ' SqlClient sizes each NVarChar parameter from the length of the value it receives.
        cmdToExecute.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
        cmdToExecute.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
        ' SqlDbType.DateTime only holds dates from the year 1753 onward. A row value earlier than
        ' that, such as Date.MinValue, fails when the command executes and ends up in the wrapped
        ' exception below.
        cmdToExecute.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
        cmdToExecute.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
        cmdToExecute.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = drRow("SupplierName")
        cmdToExecute.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = drRow("ContactName")
        cmdToExecute.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = drRow("Address1")
        cmdToExecute.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
        cmdToExecute.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
        cmdToExecute.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
        cmdToExecute.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
        cmdToExecute.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = drRow("WebPageAddress")
        cmdToExecute.Parameters.Add("@Code", SqlDbType.NVarChar).Value = drRow("Code")
        cmdToExecute.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
        cmdToExecute.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
        ' HQID and CurrencyID are the only Int parameters besides ID. Values for them must convert
        ' to a 32-bit integer when the command runs.
        cmdToExecute.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
        cmdToExecute.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
        cmdToExecute.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
        cmdToExecute.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
        cmdToExecute.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
        cmdToExecute.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
        cmdToExecute.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
        cmdToExecute.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
        ' SqlDbType.Float is the 8-byte SQL float, so a Double value from the row passes without
        ' loss of precision.
        cmdToExecute.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
        cmdToExecute.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
        cmdToExecute.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
        cmdToExecute.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
        cmdToExecute.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
        ' The five CustomDate values are passed as the row holds them, so an empty date column in
        ' the row reaches the table exactly as the row represents it, with no conversion here.
        cmdToExecute.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
        cmdToExecute.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
        cmdToExecute.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
        cmdToExecute.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
        cmdToExecute.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
        cmdToExecute.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
        cmdToExecute.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
        ' SyncGuid is sent as UniqueIdentifier, so the row value must be a Guid or something
        ' SqlClient can convert to one.
        cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

        ' The number of affected rows returned here is ignored. Success is judged only by the
        ' absence of an exception.
        cmdToExecute.ExecuteNonQuery()

      End Using

      ' Get the new ID
      Using cmdGetID As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
        ' @@Identity returns the last identity value generated in this connection's session, so
        ' this command must use the same connection and run straight after the insert.
        ' ExecuteScalar returns it as a Decimal. For example, an insert that generated key 42
        ' yields the Decimal 42, which is then stored into the row's ID column.
        drRow("ID") = cmdGetID.ExecuteScalar
      End Using

    Catch ex As Threading.ThreadAbortException
      ' A thread abort is rethrown as it stands so it is not wrapped by the general handler below.
      ' The original exception type then stays visible to code that tests for it.
      Throw
    Catch ex As Exception
      ' Every other failure, whether from SQL Server, parameter conversion or the identity read,
      ' is wrapped in an ApplicationException. The wrapper prefixes the message and keeps the
      ' original exception as InnerException for diagnosis.
      Throw New ApplicationException("clsDbSupplier.InsertAutoKeys: Error inserting record to table ""Supplier"": " & ex.Message, ex)
    End Try

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Insert a row to table "Supplier"
  ''' </summary>
  ''' <param name="scConnection">The open cnnection to database</param>
  ''' <param name="drRow">DataRow being inserted</param>
  ''' -----------------------------------------------------------------------------
  Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrSupplier)

    ' Same error handling as InsertAutoKeys: a thread abort passes through, and anything else is
    ' wrapped in an ApplicationException carrying the original as inner exception.
    Try
      ' The same column list as the auto-key variant with ID added as the fifth entry, giving 37
      ' columns and 37 placeholders that must stay in the same order.
      Dim strSQL As String = _
        "INSERT INTO [Supplier] " & _
        "(" & _
          "[Country], " & _
          "[HQID], " & _
          "[LastUpdated], " & _
          "[State], " & _
          "[ID], " & _
          "[SupplierName], " & _
          "[ContactName], " & _
          "[Address1], " & _
          "[Address2], " & _
          "[City], " & _
          "[Zip], " & _
          "[EmailAddress], " & _
          "[WebPageAddress], " & _
          "[Code], " & _
          "[AccountNumber], " & _
          "[TaxNumber], " & _
          "[CurrencyID], " & _
          "[PhoneNumber], " & _
          "[FaxNumber], " & _
          "[CustomText1], " & _
          "[CustomText2], " & _
          "[CustomText3], " & _
          "[CustomText4], " & _
          "[CustomText5], " & _
          "[CustomNumber1], " & _
          "[CustomNumber2], " & _
          "[CustomNumber3], " & _
          "[CustomNumber4], " & _
          "[CustomNumber5], " & _
          "[CustomDate1], " & _
          "[CustomDate2], " & _
          "[CustomDate3], " & _
          "[CustomDate4], " & _
          "[CustomDate5], " & _
          "[Notes], " & _
          "[Terms], " & _
          "[SyncGuid]" & _
        ") VALUES (" & _
          "@Country, " & _
          "@HQID, " & _
          "@LastUpdated, " & _
          "@State, " & _
          "@ID, " & _
          "@SupplierName, " & _
          "@ContactName, " & _
          "@Address1, " & _
          "@Address2, " & _
          "@City, " & _
          "@Zip, " & _
          "@EmailAddress, " & _
          "@WebPageAddress, " & _
          "@Code, " & _
          "@AccountNumber, " & _
          "@TaxNumber, " & _
          "@CurrencyID, " & _
          "@PhoneNumber, " & _
          "@FaxNumber, " & _
          "@CustomText1, " & _
          "@CustomText2, " & _
          "@CustomText3, " & _
          "@CustomText4, " & _
          "@CustomText5, " & _
          "@CustomNumber1, " & _
          "@CustomNumber2, " & _
          "@CustomNumber3, " & _
          "@CustomNumber4, " & _
          "@CustomNumber5, " & _
          "@CustomDate1, " & _
          "@CustomDate2, " & _
          "@CustomDate3, " & _
          "@CustomDate4, " & _
          "@CustomDate5, " & _
          "@Notes, " & _
          "@Terms, " & _
          "@SyncGuid" & _
        ")"

      ' Like InsertAutoKeys, this command runs without a transaction, so the connection must be
      ' open with no local transaction pending.
      Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
        cmdToExecute.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
        cmdToExecute.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
        cmdToExecute.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
        cmdToExecute.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
        ' The key comes from the row's ID column, so the caller must set it before calling. A
        ' value that already exists in the table, or one the table does not accept as an explicit
        ' ID, makes the insert fail and is reported through the wrapped exception.
        cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
        cmdToExecute.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = drRow("SupplierName")
        cmdToExecute.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = drRow("ContactName")
        cmdToExecute.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = drRow("Address1")
        cmdToExecute.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
        cmdToExecute.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
        cmdToExecute.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
        cmdToExecute.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
        cmdToExecute.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = drRow("WebPageAddress")
        cmdToExecute.Parameters.Add("@Code", SqlDbType.NVarChar).Value = drRow("Code")
        cmdToExecute.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
        cmdToExecute.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
        cmdToExecute.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
        cmdToExecute.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
        cmdToExecute.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
        cmdToExecute.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
        cmdToExecute.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
        cmdToExecute.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
        cmdToExecute.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
        cmdToExecute.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
        cmdToExecute.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
        cmdToExecute.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
        cmdToExecute.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
        cmdToExecute.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
        cmdToExecute.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
        cmdToExecute.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
        cmdToExecute.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
        cmdToExecute.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
        cmdToExecute.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
        cmdToExecute.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
        cmdToExecute.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
        cmdToExecute.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
        cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

        ' No identity read follows, because the row already holds the key that was written, and
        ' drRow is not modified by this method.
        cmdToExecute.ExecuteNonQuery()

      End Using

    Catch ex As Threading.ThreadAbortException
      ' Thread aborts are rethrown unwrapped, as in the auto-key variant.
      Throw
    Catch ex As Exception
      ' Any other failure is wrapped with the table name in the message and the original exception
      ' kept as InnerException.
      Throw New ApplicationException("clsDbSupplier.Insert: Error inserting record to table ""Supplier"": " & ex.Message, ex)
    End Try

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Insert a row to table "Supplier"
  ''' </summary>
  ''' <param name="scConnection">The open cnnection to database</param>
  ''' -----------------------------------------------------------------------------
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                          ByVal stTransaction As SqlTransaction, _
                                          ByVal strCountry As String, _
                                          ByVal intHQID As Integer, _
                                          ByVal dtLastUpdated As Date, _
                                          ByVal strState As String, _
                                          ByVal strSupplierName As String, _
                                          ByVal strContactName As String, _
                                          ByVal strAddress1 As String, _
                                          ByVal strAddress2 As String, _
                                          ByVal strCity As String, _
                                          ByVal strZip As String, _
                                          ByVal strEmailAddress As String, _
                                          ByVal strWebPageAddress As String, _
                                          ByVal strCode As String, _
                                          ByVal strAccountNumber As String, _
                                          ByVal strTaxNumber As String, _
                                          ByVal intCurrencyID As Integer, _
                                          ByVal strPhoneNumber As String, _
                                          ByVal strFaxNumber As String, _
                                          ByVal strCustomText1 As String, _
                                          ByVal strCustomText2 As String, _
                                          ByVal strCustomText3 As String, _
                                          ByVal strCustomText4 As String, _
                                          ByVal strCustomText5 As String, _
                                          ByVal dblCustomNumber1 As Double, _
                                          ByVal dblCustomNumber2 As Double, _
                                          ByVal dblCustomNumber3 As Double, _
                                          ByVal dblCustomNumber4 As Double, _
                                          ByVal dblCustomNumber5 As Double, _
                                          ByVal dtCustomDate1 As Nullable(Of Date), _
                                          ByVal dtCustomDate2 As Nullable(Of Date), _
                                          ByVal dtCustomDate3 As Nullable(Of Date), _
                                          ByVal dtCustomDate4 As Nullable(Of Date), _
                                          ByVal dtCustomDate5 As Nullable(Of Date), _
                                          ByVal strNotes As String, _
                                          ByVal strTerms As String, _
                                          ByVal guidSyncGuid As Guid) As Integer
    ' Unlike the two row-based methods, this one takes plain arguments and returns the new key.
    ' Date arguments for the custom dates are nullable so that a missing value can be stored as
    ' NULL.
    Try
      ' Same 36-column list as InsertAutoKeys, with ID left for the database to generate and
      ' returned to the caller.
      Dim strSQL As String = _
        "INSERT INTO [Supplier] " & _
        "(" & _
          "[Country], " & _
          "[HQID], " & _
          "[LastUpdated], " & _
          "[State], " & _
          "[SupplierName], " & _
          "[ContactName], " & _
          "[Address1], " & _
          "[Address2], " & _
          "[City], " & _
          "[Zip], " & _
          "[EmailAddress], " & _
          "[WebPageAddress], " & _
          "[Code], " & _
          "[AccountNumber], " & _
          "[TaxNumber], " & _
          "[CurrencyID], " & _
          "[PhoneNumber], " & _
          "[FaxNumber], " & _
          "[CustomText1], " & _
          "[CustomText2], " & _
          "[CustomText3], " & _
          "[CustomText4], " & _
          "[CustomText5], " & _
          "[CustomNumber1], " & _
          "[CustomNumber2], " & _
          "[CustomNumber3], " & _
          "[CustomNumber4], " & _
          "[CustomNumber5], " & _
          "[CustomDate1], " & _
          "[CustomDate2], " & _
          "[CustomDate3], " & _
          "[CustomDate4], " & _
          "[CustomDate5], " & _
          "[Notes], " & _
          "[Terms], " & _
          "[SyncGuid]" & _
        ") VALUES (" & _
          "@Country, " & _
          "@HQID, " & _
          "@LastUpdated, " & _
          "@State, " & _
          "@SupplierName, " & _
          "@ContactName, " & _
          "@Address1, " & _
          "@Address2, " & _
          "@City, " & _
          "@Zip, " & _
          "@EmailAddress, " & _
          "@WebPageAddress, " & _
          "@Code, " & _
          "@AccountNumber, " & _
          "@TaxNumber, " & _
          "@CurrencyID, " & _
          "@PhoneNumber, " & _
          "@FaxNumber, " & _
          "@CustomText1, " & _
          "@CustomText2, " & _
          "@CustomText3, " & _
          "@CustomText4, " & _
          "@CustomText5, " & _
          "@CustomNumber1, " & _
          "@CustomNumber2, " & _
          "@CustomNumber3, " & _
          "@CustomNumber4, " & _
          "@CustomNumber5, " & _
          "@CustomDate1, " & _
          "@CustomDate2, " & _
          "@CustomDate3, " & _
          "@CustomDate4, " & _
          "@CustomDate5, " & _
          "@Notes, " & _
          "@Terms, " & _
          "@SyncGuid" & _
        ")"

      ' Passing stTransaction enlists the insert in the caller's transaction, which SqlClient
      ' requires when the connection has a pending local transaction. The row stays uncommitted
      ' until the caller commits, and is discarded if it rolls back.
      Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
        ' String arguments are assigned directly. SqlClient treats a parameter whose Value is
        ' Nothing as not supplied and the statement then fails, so callers must pass a string,
        ' possibly empty, for each text column rather than Nothing.
        cmdToExecute.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
        cmdToExecute.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        ' dtLastUpdated is a non-nullable Date and must fall within the SQL DateTime range from
        ' 1753. Date.MinValue, for instance, fails when ExecuteNonQuery runs.
        cmdToExecute.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        cmdToExecute.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
        cmdToExecute.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = strSupplierName
        cmdToExecute.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = strContactName
        cmdToExecute.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = strAddress1
        cmdToExecute.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
        cmdToExecute.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
        cmdToExecute.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
        cmdToExecute.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
        cmdToExecute.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = strWebPageAddress
        cmdToExecute.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
        cmdToExecute.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
        cmdToExecute.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
        cmdToExecute.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
        cmdToExecute.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
        cmdToExecute.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
        cmdToExecute.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
        cmdToExecute.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
        cmdToExecute.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
        cmdToExecute.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
        cmdToExecute.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
        cmdToExecute.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
        cmdToExecute.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
        cmdToExecute.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
        cmdToExecute.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
        cmdToExecute.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
        ' For each custom date, an argument without a value becomes DBNull.Value, so the column is
        ' stored as NULL. Otherwise the value becomes the parameter value. For example,
        ' dtCustomDate1 = Nothing gives HasValue False and stores NULL, while a set date stores
        ' that date.
        If dtCustomDate1.HasValue = False Then cmdToExecute.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value Else cmdToExecute.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
        If dtCustomDate2.HasValue = False Then cmdToExecute.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value Else cmdToExecute.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
        If dtCustomDate3.HasValue = False Then cmdToExecute.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value Else cmdToExecute.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
        If dtCustomDate4.HasValue = False Then cmdToExecute.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value Else cmdToExecute.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
        If dtCustomDate5.HasValue = False Then cmdToExecute.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value Else cmdToExecute.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
        cmdToExecute.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
        cmdToExecute.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
        ' guidSyncGuid is a non-nullable Guid, so this column always receives a value. Guid.Empty
        ' is stored like any other Guid.
        cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

        ' The affected row count is ignored here too; an error surfaces only as an exception.
        cmdToExecute.ExecuteNonQuery()

      End Using

      ' Get the new ID
      Using cmdGetID As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        ' The identity read runs on the same connection and transaction as the insert. It must be
        ' enlisted for SqlClient to accept it, and it must follow immediately so @@Identity still
        ' refers to this insert. CInt turns the Decimal result, such as 42, into the Integer 42.
        ' If no identity was generated, the result is DBNull, CInt throws, and the error is
        ' wrapped below. The Using block disposes the command before the value returns.
        Return CInt(cmdGetID.ExecuteScalar)
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Thread aborts pass through unwrapped, matching the other two insert variants.
      Throw
    Catch ex As Exception
      ' Other failures are wrapped with the original as InnerException. The caller still owns the
      ' transaction and decides whether to roll it back.
      Throw New ApplicationException("clsDbSupplier.Insert: Error inserting record to table ""Supplier"": " & ex.Message, ex)
    End Try

  End Function

#End Region

End Class
