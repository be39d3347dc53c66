' Three shared routines insert one row into the Supplier table by sending a parameterized INSERT
' over a new SqlConnection built from g_strConnectionString. The first Insert leaves the ID column
' out so the database assigns the identity key, then reads @@Identity on the same connection and
' returns it. The second Insert takes the key as an argument and wraps the statement in SET
' IDENTITY_INSERT ON and OFF so that explicit ID is stored. InsertAutoKeys reads every value from
' a clsDrSupplier row by column name and writes the assigned key back into that row's ID column.
' Each call opens and disposes its own connection and shares nothing with the others except the
' global connection string. Any failure other than a thread abort is rethrown as an
' ApplicationException that names the method and keeps the original exception as InnerException.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbSupplier
#Region "Custom Methods"
    ''' <summary>
    ''' Each argument feeds exactly one column of the same name, in the order of the column list
    ''' below. The return value is the identity the database generated for the new row. Only the
    ''' five custom dates can be stored as NULL through this signature; the numbers, IDs and
    ''' LastUpdated are non-nullable value types, so a value is always sent for them.
    ''' </summary>
    Friend Shared Function Insert(ByVal strCountry As String, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strState As String, _
                                                        ByVal strSupplierName As String, ByVal strContactName As String, ByVal strAddress1 As String, ByVal strAddress2 As String, _
                                                        ByVal strCity As String, ByVal strZip As String, ByVal strEmailAddress As String, _
                                                        ByVal strWebPageAddress As String, ByVal strCode As String, ByVal strAccountNumber As String, _
                                                        ByVal strTaxNumber As String, ByVal intCurrencyID As Integer, ByVal strPhoneNumber As String, _
                                                        ByVal strFaxNumber As String, ByVal strCustomText1 As String, ByVal strCustomText2 As String, _
                                                        ByVal strCustomText3 As String, ByVal strCustomText4 As String, ByVal strCustomText5 As String, _
                                                        ByVal dblCustomNumber1 As Double, ByVal dblCustomNumber2 As Double, ByVal dblCustomNumber3 As Double, _
                                                        ByVal dblCustomNumber4 As Double, ByVal dblCustomNumber5 As Double, _
                                                        ByVal dtCustomDate1 As Nullable(Of Date), ByVal dtCustomDate2 As Nullable(Of Date), ByVal dtCustomDate3 As Nullable(Of Date), _
                                                        ByVal dtCustomDate4 As Nullable(Of Date), ByVal dtCustomDate5 As Nullable(Of Date), _
                                                        ByVal strNotes As String, ByVal strTerms As String, ByVal guidSyncGuid As Guid) As Integer
        'inserts row in database table returning last identity PK value; numerical PK column value in the row to be inserted does not have to be specified
        Dim strSQL As String
        ' Holds the generated key. It is only returned when the whole Try block succeeds, because
        ' every failure path throws before reaching the Return.
        Dim intID As Integer
        Try
            ' The column list and the VALUES list must stay in the same order and have the same
            ' count (36 here). ID is deliberately absent so SQL Server fills it from the identity.
            ' Adding a column means adding it to both lists and adding a matching parameter below.
            strSQL = "INSERT INTO [Supplier] ([Country], [HQID], [LastUpdated], [State], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid]) VALUES (@Country, @HQID, @LastUpdated, @State, @SupplierName, @ContactName, @Address1, @Address2, @City, @Zip, @EmailAddress, @WebPageAddress, @Code, @AccountNumber, @TaxNumber, @CurrencyID, @PhoneNumber, @FaxNumber, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @Notes, @Terms, @SyncGuid)"
            ' Both Using blocks dispose the connection and commands even when an exception
            ' escapes, so no connection is left open on failure.
            Using cnDb = New SqlConnection(g_strConnectionString)
                cnDb.Open()
                Using cmdDb = New SqlCommand(strSQL, cnDb)
                    ' No Size is given for the NVarChar parameters, so ADO.NET takes each length
                    ' from the value actually passed. Values are bound as parameters rather than
                    ' concatenated into the SQL text.
                    cmdDb.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    cmdDb.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' LastUpdated is sent as SQL datetime, whose range starts in the year 1753. A
                    ' Date earlier than that, such as the default Date value, makes
                    ' ExecuteNonQuery fail, and that failure surfaces as the ApplicationException
                    ' below.
                    cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmdDb.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    cmdDb.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = strSupplierName
                    cmdDb.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = strContactName
                    cmdDb.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = strAddress1
                    cmdDb.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    cmdDb.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    cmdDb.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    cmdDb.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    cmdDb.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = strWebPageAddress
                    cmdDb.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    cmdDb.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                    cmdDb.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                    ' CurrencyID is passed through unchanged. This method does no lookup or range
                    ' check on it, so any Integer the caller supplies is what gets stored.
                    cmdDb.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                    cmdDb.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    cmdDb.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    cmdDb.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                    cmdDb.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                    cmdDb.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                    cmdDb.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                    cmdDb.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                    ' SqlDbType.Float is SQL Server's 8-byte float, so a VB Double is stored
                    ' without narrowing.
                    cmdDb.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                    cmdDb.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                    cmdDb.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                    cmdDb.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                    cmdDb.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                    ' A Nullable(Of Date) with no value must be turned into DBNull.Value to store
                    ' SQL NULL in the column. When it has a value, assigning it to the
                    ' Object-typed Value boxes the underlying Date. The same pattern repeats for
                    ' the other four custom dates.
                    If Not dtCustomDate1.HasValue Then
                        cmdDb.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDb.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
                    End If
                    ' Same null-to-DBNull rule as CustomDate1. Each date parameter is added in
                    ' exactly one branch, so it is never added twice.
                    If Not dtCustomDate2.HasValue Then
                        cmdDb.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDb.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
                    End If
                    If Not dtCustomDate3.HasValue Then
                        cmdDb.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDb.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3

                    End If
                    If Not dtCustomDate4.HasValue Then
                        cmdDb.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDb.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
                    End If
                    If Not dtCustomDate5.HasValue Then
                        cmdDb.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDb.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
                    End If
                    cmdDb.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    cmdDb.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                    cmdDb.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    ' The affected-row count that ExecuteNonQuery returns is ignored. Success is
                    ' judged only by the absence of an exception.
                    cmdDb.ExecuteNonQuery()
                End Using
                ' This must run on the same open connection, before it closes, because @@IDENTITY
                ' is scoped to the session. It reports the last identity generated in that session
                ' by any statement, including statements run by triggers, and not only the INSERT
                ' above.
                Using cmdDb = New SqlCommand("SELECT @@Identity", cnDb)
                    ' ExecuteScalar returns an Object (a numeric value for @@IDENTITY), and VB's
                    ' implicit conversion turns it into an Integer. For example, a returned 1523
                    ' becomes intID = 1523. A value outside the Integer range fails the
                    ' conversion, and the general Catch wraps that failure.
                    intID = cmdDb.ExecuteScalar()
                End Using
                ' The explicit Close is redundant with the disposal done by End Using, but it is
                ' harmless and releases the connection back to the pool a little earlier.
                cnDb.Close()
            End Using
        Catch thrExp As ThreadAbortException
            ' This Catch must stay ahead of the general Exception handler. Otherwise thread aborts
            ' would be wrapped in ApplicationException. A bare Throw rethrows with the original
            ' stack trace intact.
            Throw    'do not interfere with thread aborts which use exceptions
        Catch exp As Exception
            ' The original message is appended and the exception is kept as InnerException, so
            ' callers can still inspect the underlying SqlException.
            Throw New ApplicationException("clsDbSupplier.Insert: Error inserting record to table ""Supplier"": " & exp.Message, exp)
        End Try
        Return intID
    End Function

    ''' <summary>
    ''' This overload stores a caller-chosen ID instead of letting the database generate one, and
    ''' returns nothing. Note that intID comes fifth, after strState, matching where ID sits in the
    ''' column list. Positional callers switching between the two overloads must shift their
    ''' arguments.
    ''' </summary>
    Friend Shared Sub Insert(ByVal strCountry As String, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strState As String, _
                                                        ByVal intID As Integer, ByVal strSupplierName As String, ByVal strContactName As String, _
                                                        ByVal strAddress1 As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strZip As String, _
                                                        ByVal strEmailAddress As String, ByVal strWebPageAddress As String, ByVal strCode As String, _
                                                        ByVal strAccountNumber As String, ByVal strTaxNumber As String, ByVal intCurrencyID As Integer, _
                                                        ByVal strPhoneNumber As String, ByVal strFaxNumber As String, ByVal strCustomText1 As String, _
                                                        ByVal strCustomText2 As String, ByVal strCustomText3 As String, ByVal strCustomText4 As String, _
                                                        ByVal strCustomText5 As String, ByVal dblCustomNumber1 As Double, ByVal dblCustomNumber2 As Double, _
                                                        ByVal dblCustomNumber3 As Double, ByVal dblCustomNumber4 As Double, ByVal dblCustomNumber5 As Double, _
                                                        ByVal dtCustomDate1 As Nullable(Of Date), ByVal dtCustomDate2 As Nullable(Of Date), ByVal dtCustomDate3 As Nullable(Of Date), _
                                                        ByVal dtCustomDate4 As Nullable(Of Date), ByVal dtCustomDate5 As Nullable(Of Date), ByVal strNotes As String, _
                                                        ByVal strTerms As String, ByVal guidSyncGuid As Guid)
        Dim strSQL As String
        Try
            ' Same statement as the auto-key insert, plus the ID column and @ID parameter. The two
            ' lists must stay aligned, now 37 entries each.
            strSQL = "INSERT INTO [Supplier] ([Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid]) VALUES (@Country, @HQID, @LastUpdated, @State, @ID, @SupplierName, @ContactName, @Address1, @Address2, @City, @Zip, @EmailAddress, @WebPageAddress, @Code, @AccountNumber, @TaxNumber, @CurrencyID, @PhoneNumber, @FaxNumber, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @Notes, @Terms, @SyncGuid)"
            Using cnDb As SqlConnection = New SqlConnection(g_strConnectionString)
                cnDb.Open()
                ' IDENTITY_INSERT is a per-session setting and can be ON for only one table at a
                ' time in a session. So ON, INSERT and OFF are sent as one batch on this single
                ' connection. The login needs rights to alter the table for SET IDENTITY_INSERT to
                ' succeed. If the explicit ID is above the table's current identity value, SQL
                ' Server raises the current identity to it. For example, with an increment of 1,
                ' inserting ID 5000 when the current value is 100 makes the next automatic key
                ' 5001.
                Using cmdDb = New SqlCommand("SET IDENTITY_INSERT [Supplier] ON; " & strSQL & "; SET IDENTITY_INSERT [Supplier] OFF", cnDb)
                    cmdDb.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    cmdDb.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmdDb.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    ' The explicit key, bound as Int to match the Integer argument. No @@Identity
                    ' read follows, because the caller already knows this value.
                    cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdDb.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = strSupplierName
                    cmdDb.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = strContactName
                    cmdDb.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = strAddress1
                    cmdDb.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    cmdDb.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    cmdDb.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    cmdDb.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    cmdDb.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = strWebPageAddress
                    cmdDb.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    cmdDb.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                    cmdDb.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                    cmdDb.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                    cmdDb.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    cmdDb.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    cmdDb.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                    cmdDb.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                    cmdDb.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                    cmdDb.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                    cmdDb.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                    cmdDb.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                    cmdDb.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                    cmdDb.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                    cmdDb.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                    cmdDb.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                    ' Same DBNull handling for unset custom dates as in the auto-key overload.
                    If Not dtCustomDate1.HasValue Then
                        cmdDb.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDb.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
                    End If
                    If Not dtCustomDate2.HasValue Then
                        cmdDb.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDb.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
                    End If
                    If Not dtCustomDate3.HasValue Then
                        cmdDb.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDb.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3

                    End If
                    If Not dtCustomDate4.HasValue Then
                        cmdDb.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDb.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
                    End If
                    If Not dtCustomDate5.HasValue Then
                        cmdDb.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdDb.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
                    End If
                    cmdDb.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    cmdDb.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                    cmdDb.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    ' Executes the whole three-statement batch in one round trip. Any SQL error,
                    ' such as a duplicate key or missing permission, reaches the Catch below.
                    cmdDb.ExecuteNonQuery()
                End Using
                ' Closing ends the session, which also discards any IDENTITY_INSERT setting still
                ' active on it.
                cnDb.Close()
            End Using
        Catch thrExp As ThreadAbortException
            ' Same rethrow-first ordering as in the first overload, so thread aborts are never
            ' wrapped.
            Throw    'do not interfere with thread aborts which use exceptions
        Catch exp As Exception
            Throw New ApplicationException("clsDbSupplier.Insert: Error inserting record to table ""Supplier"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Reads each value out of drRow by column name and writes the generated identity back into
    ''' drRow("ID"). After the call, the caller's row carries the database key. A column name
    ''' missing from the row throws, and the error arrives wrapped in the ApplicationException
    ''' below.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDbSupplier.clsDrSupplier)
        'inserts row in database table using matching DataRow column names to populate insert values
        Dim strSQL As String
        Try
            ' Identical to the auto-key statement in the first Insert. ID is omitted, so the
            ' database generates it.
            strSQL = "INSERT INTO [Supplier] ([Country], [HQID], [LastUpdated], [State], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid]) VALUES (@Country, @HQID, @LastUpdated, @State, @SupplierName, @ContactName, @Address1, @Address2, @City, @Zip, @EmailAddress, @WebPageAddress, @Code, @AccountNumber, @TaxNumber, @CurrencyID, @PhoneNumber, @FaxNumber, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @Notes, @Terms, @SyncGuid)"
            Using cnDb As SqlConnection = New SqlConnection(g_strConnectionString)
                cnDb.Open()
                Using cmdDb = New SqlCommand(strSQL, cnDb)
                    ' Row values are assigned as Objects with no conversion here. A DBNull already
                    ' held in the row is sent as SQL NULL. Any other value must be convertible to
                    ' the parameter's SqlDbType when the command executes.
                    cmdDb.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                    cmdDb.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                    cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                    cmdDb.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                    cmdDb.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = drRow("SupplierName")
                    cmdDb.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = drRow("ContactName")
                    cmdDb.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = drRow("Address1")
                    cmdDb.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                    cmdDb.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                    cmdDb.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                    cmdDb.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                    cmdDb.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = drRow("WebPageAddress")
                    cmdDb.Parameters.Add("@Code", SqlDbType.NVarChar).Value = drRow("Code")
                    cmdDb.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
                    cmdDb.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
                    cmdDb.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                    cmdDb.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                    cmdDb.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                    cmdDb.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
                    cmdDb.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
                    cmdDb.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
                    cmdDb.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
                    cmdDb.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
                    cmdDb.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
                    cmdDb.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
                    cmdDb.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
                    cmdDb.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
                    cmdDb.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
                    ' Unlike the argument-based overloads, no HasValue test is needed here. An
                    ' empty date in the row is already DBNull and passes straight through as NULL.
                    cmdDb.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
                    cmdDb.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
                    cmdDb.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
                    cmdDb.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
                    cmdDb.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
                    cmdDb.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
                    cmdDb.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
                    ' SyncGuid is bound as UniqueIdentifier, so the row value must be a Guid (or
                    ' DBNull) for execution to succeed.
                    cmdDb.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    ' As in the first Insert, the affected-row count is ignored and only an
                    ' exception signals failure.
                    cmdDb.ExecuteNonQuery()
                End Using
                ' Runs on the same connection and session as the INSERT, which @@IDENTITY
                ' requires. The same session-wide scope applies, so identities generated by
                ' triggers would also be reported here.
                Using cmdDb = New SqlCommand("SELECT @@Identity", cnDb)
                    ' Stores the scalar as returned into the row's ID column; any conversion to
                    ' the column's type happens in the row's setter. If that assignment fails, the
                    ' INSERT has already been executed, yet the caller only sees the
                    ' ApplicationException.
                    drRow("ID") = cmdDb.ExecuteScalar()
                End Using
                cnDb.Close()
            End Using
        Catch thrExp As ThreadAbortException
            ' Kept ahead of the general handler, as in the other two methods, so thread aborts are
            ' never wrapped.
            Throw    'do not interfere with thread aborts which use exceptions
        Catch exp As Exception
            ' The message names InsertAutoKeys, so callers can tell which of the three insert
            ' routines failed.
            Throw New ApplicationException("clsDbSupplier.InsertAutoKeys: Error inserting record to table ""Supplier"": " & exp.Message, exp)
        End Try
    End Sub

#End Region
End Class
