' Writes one supplier row into the SQL Server [Supplier] table through three routines that differ
' in how the key column [ID] is set and where the connection comes from. InsertManualKeys reads
' every column from a clsDrSupplier row and opens its own connection from g_strConnectionString.
' It wraps the insert in IDENTITY_INSERT so the row's own ID is kept. The Insert function takes
' each column as a typed argument on a caller-supplied connection, lets the server assign [ID] and
' returns it; the Insert sub does the same but writes an ID the caller gives. All three wrap
' database errors in an ApplicationException with the same message prefix and let a thread abort
' pass through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplier

    '''<summary>
    '''InsertManualKeys()
    '''</summary>
    '''<remarks>
    '''If you need to change this function, be sure to search for alls calls to it 
    '''and make sure the calling routines provide the necessary values.
    '''</remarks>
    Friend Shared Sub InsertManualKeys(ByVal drRow As clsDrSupplier)
        ' Building the command, opening the connection and executing all happen inside this Try,
        ' so any failure along the way reaches the two Catch blocks at the end of the routine.
        Try
            ' The column list and the VALUES list must keep the same order and count, 37 each here
            ' including [ID]; adding a column to one list but not the other makes SQL Server
            ' reject the statement. Parameters are bound by name, so the order of the
            ' Parameters.Add calls below does not matter, but every @name used in this text needs
            ' exactly one of them.
            Dim strSQL As String = _
                "INSERT INTO [Supplier] (" & _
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

            ' This routine owns its connection, unlike the Insert overloads, which use the
            ' caller's; the Using block disposes it even when the insert throws.
            Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                cn.Open()
                ' The three statements go out as one batch on one connection because
                ' IDENTITY_INSERT is a per-session setting: enabling it through a separate command
                ' on another connection would not let this insert supply [ID]. SQL Server lets
                ' only one table per session have it on at a time, so the batch turns it off again
                ' at the end.
                Using cmd As SqlCommand = New SqlCommand("SET IDENTITY_INSERT [Supplier] ON; " & strSQL & "; SET IDENTITY_INSERT [Supplier] OFF", cn)
                    ' Each value is looked up in the row by column name and passed on as it comes,
                    ' with no conversion here, so whatever the row yields for a column is what
                    ' gets written. NVarChar parameters are added without a size, so SqlClient
                    ' sizes each one from its value.
                    cmd.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                    cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                    ' SqlDbType.DateTime covers only the SQL datetime range, and DateTime.MinValue
                    ' lies outside it, so such a value fails when the command runs rather than
                    ' here.
                    cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                    cmd.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                    ' The key is written exactly as the row holds it. IDENTITY_INSERT is switched
                    ' on around the insert, so the identity column takes this value.
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    ' The remaining columns follow the same pattern: the name given to drRow must
                    ' match the column name in the row, and the SqlDbType must fit the column in
                    ' the table.
                    cmd.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = drRow("SupplierName")
                    cmd.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = drRow("ContactName")
                    cmd.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = drRow("Address1")
                    cmd.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                    cmd.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                    cmd.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                    cmd.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                    cmd.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = drRow("WebPageAddress")
                    cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = drRow("Code")
                    cmd.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
                    cmd.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
                    ' CurrencyID is bound as Int, so the row's value must convert to a 32-bit
                    ' integer when the command executes.
                    cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                    cmd.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                    cmd.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                    cmd.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
                    cmd.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
                    cmd.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
                    cmd.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
                    cmd.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
                    ' Float is SQL Server's 8-byte floating type, matching a .NET Double, so the
                    ' five custom numbers are written without narrowing.
                    cmd.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
                    cmd.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
                    cmd.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
                    cmd.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
                    cmd.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
                    ' The custom dates are passed as the row holds them, without the HasValue
                    ' checks the Insert overloads make, so null handling for these columns depends
                    ' on what the row returns.
                    cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
                    cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
                    cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
                    cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
                    cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
                    cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
                    cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
                    ' SyncGuid is bound as UniqueIdentifier, so the row's value must be a Guid or
                    ' a value SqlClient can convert to one.
                    cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    ' Runs the ON, INSERT, OFF batch in a single round trip. The affected-row
                    ' count it returns is not used, so success is judged only by the absence of an
                    ' exception.
                    cmd.ExecuteNonQuery()
                End Using
                ' End Using would also release the connection; closing here just makes that
                ' explicit before the block ends.
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so the general handler below does not turn it
            ' into an ApplicationException; Catch clauses are tried in order, which is why this
            ' one must stay first.
            Throw
        Catch ex As System.Exception
            ' Any other failure, for example a connection that cannot open or a value a column
            ' rejects, is wrapped with the table name in the message and the original kept as
            ' InnerException. Callers then catch one exception type and can still reach the
            ' SqlException detail.
            Throw New System.ApplicationException("clsDbSupplier.Insert: Error inserting record to table ""Supplier"": " & ex.Message, ex)

        End Try

    End Sub

    '''<summary>
    '''Insert()
    '''</summary>
    '''<remarks>
    '''If you need to change this function, be sure to search for alls calls to it 
    '''and make sure the calling routines provide the necessary values.
    '''</remarks>
    Friend Shared Function Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal strCountry As String, _
            ByVal intHQID As Integer, _
            ByVal dtLastUpdated As DateTime, _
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
            ByVal dtCustomDate1 As System.Nullable(Of DateTime), _
            ByVal dtCustomDate2 As System.Nullable(Of DateTime), _
            ByVal dtCustomDate3 As System.Nullable(Of DateTime), _
            ByVal dtCustomDate4 As System.Nullable(Of DateTime), _
            ByVal dtCustomDate5 As System.Nullable(Of DateTime), _
            ByVal strNotes As String, _
            ByVal strTerms As String, _
            ByVal guidSyncGuid As System.Guid) As Integer

        ' As in InsertManualKeys, everything from building the SQL to reading the new identity
        ' sits inside this Try, so both steps report errors the same way.
        Try
            ' This is the same column list as InsertManualKeys without [ID], 36 columns against 36
            ' parameters. SQL Server generates the identity value itself here, so no
            ' IDENTITY_INSERT is needed.
            Dim strSQL As String = _
                "INSERT INTO [Supplier] (" & _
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

            ' The command runs on the caller's connection, which must already be open. This
            ' routine neither opens nor closes it, so the caller controls its lifetime and can run
            ' several inserts on it; the identity query below relies on staying on that same
            ' connection.
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Values come from typed arguments rather than a row, so the compiler checks each
                ' one's .NET type. A string argument that is Nothing is assigned to Value as is,
                ' with no conversion to DBNull.
                cmd.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmd.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                cmd.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = strSupplierName
                cmd.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = strContactName
                cmd.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = strAddress1
                cmd.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                cmd.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                cmd.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                cmd.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cmd.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = strWebPageAddress
                cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cmd.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                cmd.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                ' intCurrencyID is a plain Integer, so this column always receives a number and
                ' never NULL from this routine.
                cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                cmd.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                cmd.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                cmd.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                cmd.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                cmd.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                cmd.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                cmd.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                ' Float matches the Double arguments, so the custom numbers keep full double
                ' precision in the table.
                cmd.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                cmd.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                cmd.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                cmd.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                cmd.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                ' A Nullable date with no value is sent as DBNull so the column stores NULL; with
                ' a value, the boxed DateTime is sent. For example, passing Nothing for
                ' dtCustomDate1 writes NULL to [CustomDate1], while passing a date writes that
                ' date. Only the five custom dates get this handling; the other arguments are
                ' either value types or strings passed straight through.
                If dtCustomDate1.HasValue = False Then
                    cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
                End If
                ' This block repeats the pattern for the second custom date. Each of the five
                ' checks is independent, so any mix of set and unset dates is accepted.
                If dtCustomDate2.HasValue = False Then
                    cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
                End If
                If dtCustomDate3.HasValue = False Then
                    cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
                End If
                If dtCustomDate4.HasValue = False Then
                    cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
                End If
                If dtCustomDate5.HasValue = False Then
                    cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
                End If
                cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                ' guidSyncGuid is a non-nullable Guid, so this column always receives a Guid value
                ' from this routine, never NULL.
                cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' Executes the insert alone. The row count is not checked, so a failure shows up
                ' only as an exception.
                cmd.ExecuteNonQuery()
            End Using

            ' @@IDENTITY is scoped to the session, so this second command must use the same
            ' connection as the insert to see the value generated for it. On a different
            ' connection it would report that session's last identity instead.
            Using cmd As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
                ' Assigning to the function name sets its return value. ExecuteScalar returns an
                ' Object, here the new identity as a Decimal, which Visual Basic converts to
                ' Integer on assignment. For example, if the server gives the new row ID 57, the
                ' function returns 57.
                Insert = cmd.ExecuteScalar
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Same rule as in InsertManualKeys: a thread abort passes through unwrapped, and this
            ' clause must come before the general one.
            Throw
        Catch ex As System.Exception
            ' Failures in either the insert or the identity query end up here, wrapped with the
            ' same message prefix and with the original exception as InnerException.
            Throw New System.ApplicationException("clsDbSupplier.Insert: Error inserting record to table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function

    '''<summary>
    '''Insert()
    '''</summary>
    '''<remarks>
    '''If you need to change this function, be sure to search for alls calls to it 
    '''and make sure the calling routines provide the necessary values.
    '''</remarks>
    Friend Shared Sub Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal strCountry As String, _
            ByVal intHQID As Integer, _
            ByVal dtLastUpdated As DateTime, _
            ByVal strState As String, _
            ByVal intID As Integer, _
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
            ByVal dtCustomDate1 As System.Nullable(Of DateTime), _
            ByVal dtCustomDate2 As System.Nullable(Of DateTime), _
            ByVal dtCustomDate3 As System.Nullable(Of DateTime), _
            ByVal dtCustomDate4 As System.Nullable(Of DateTime), _
            ByVal dtCustomDate5 As System.Nullable(Of DateTime), _
            ByVal strNotes As String, _
            ByVal strTerms As String, _
            ByVal guidSyncGuid As System.Guid)

        ' The whole insert runs inside this Try so the Catch blocks below can report its failures
        ' in the same way as the other two routines.
        Try
            ' This is the full 37-column list including [ID], identical to the one in
            ' InsertManualKeys, but the batch does not switch IDENTITY_INSERT on. If [ID] is an
            ' identity column, as InsertManualKeys treats it, the caller must already have run SET
            ' IDENTITY_INSERT [Supplier] ON on this same connection; otherwise SQL Server rejects
            ' the explicit value.
            Dim strSQL As String = _
                "INSERT INTO [Supplier] (" & _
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

            ' Uses the caller's open connection, which also carries any session settings the
            ' caller made on it, such as IDENTITY_INSERT. The connection is left open when the
            ' routine returns.
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmd.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmd.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                ' The caller's key is written as given. Nothing is read back because the caller
                ' already holds the ID, which is why this overload is a Sub rather than a
                ' Function.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = strSupplierName
                cmd.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = strContactName
                cmd.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = strAddress1
                cmd.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                cmd.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                cmd.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                cmd.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cmd.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = strWebPageAddress
                cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cmd.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                cmd.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                cmd.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                cmd.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                cmd.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                cmd.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                cmd.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                cmd.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                cmd.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                cmd.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                cmd.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                cmd.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                cmd.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                cmd.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                ' As in the Insert function, an unset custom date becomes DBNull and a set one is
                ' sent as its DateTime; the next four blocks do the same for dates two to five.
                If dtCustomDate1.HasValue = False Then
                    cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
                End If
                If dtCustomDate2.HasValue = False Then
                    cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
                End If
                If dtCustomDate3.HasValue = False Then
                    cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
                End If
                If dtCustomDate4.HasValue = False Then
                    cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
                End If
                If dtCustomDate5.HasValue = False Then
                    cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
                End If
                cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                ' As in the Insert function, the non-nullable Guid means [SyncGuid] always
                ' receives a value from this routine.
                cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' Executes the single insert. Nothing is returned and the row count is ignored, so
                ' the only failure signal is an exception.
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as itself, ahead of the general handler, so it is never
            ' wrapped.
            Throw
        Catch ex As System.Exception
            ' Every other error is wrapped in an ApplicationException naming the table, with the
            ' original kept as InnerException, matching the other two routines.
            Throw New System.ApplicationException("clsDbSupplier.Insert: Error inserting record to table ""Supplier"": " & ex.Message, ex)

        End Try

    End Sub

End Class
