' Writes one supplier record into the Supplier table over a connection and transaction that the
' caller supplies, in one of three ways. Insert takes every column as a separate argument and
' writes an explicit ID. InsertManualKeys reads every column, including ID, from a clsDrSupplier
' row. InsertAutoKeys leaves ID out so the server assigns it, then reads the new identity back
' into the row. All three build a parameterised INSERT and run it as one non-query command. Each
' wraps ordinary failures in an ApplicationException but lets a thread abort pass through
' unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplier

    ''' <summary>
    ''' Inserts a row whose ID is chosen by the caller, using loose arguments instead of a row
    ''' object. The connection must already be open, and stTransaction must be the transaction
    ''' active on it, or Nothing when none is. Commit, rollback and closing are left to the caller,
    ''' so several inserts can share one transaction. Only the five CustomDate arguments are
    ''' nullable; every other value is bound exactly as passed.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
        ByVal strCountry As String, ByVal intHQID As Int32, ByVal dtLastUpdated As DateTime, _
        ByVal strState As String, ByVal intID As Int32, ByVal strSupplierName As String, _
        ByVal strContactName As String, ByVal strAddress1 As String, ByVal strAddress2 As String, _
        ByVal strCity As String, ByVal strZip As String, ByVal strEmailAddress As String, _
        ByVal strWebPageAddress As String, ByVal strCode As String, ByVal strAccountNumber As String, _
        ByVal strTaxNumber As String, ByVal intCurrencyID As Int32, ByVal strPhoneNumber As String, _
        ByVal strFaxNumber As String, ByVal strCustomText1 As String, ByVal strCustomText2 As String, _
        ByVal strCustomText3 As String, ByVal strCustomText4 As String, ByVal strCustomText5 As String, _
        ByVal dblCustomNumber1 As Double, ByVal dblCustomNumber2 As Double, ByVal dblCustomNumber3 As Double, _
        ByVal dblCustomNumber4 As Double, ByVal dblCustomNumber5 As Double, ByVal dtCustomDate1 As DateTime?, _
        ByVal dtCustomDate2 As DateTime?, ByVal dtCustomDate3 As DateTime?, ByVal dtCustomDate4 As DateTime?, _
        ByVal dtCustomDate5 As DateTime?, ByVal strNotes As String, ByVal strTerms As String, _
        ByVal guidSyncGuid As Guid)

        ' Every failure inside this block reaches the caller through one of the two Catch clauses
        ' below, never silently.
        Try

            ' The column list and the VALUES list must stay in the same order, because SQL pairs
            ' them by position. Parameters are matched to placeholders by name, so the order of
            ' the Parameters.Add calls below does not matter, but each placeholder name must match
            ' exactly.
            Dim strSQL As String = "INSERT INTO [Supplier] ([Country], [HQID], " & _
                "[LastUpdated], [State], " & _
                "[ID], " & _
                "[SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
                "[WebPageAddress], [Code], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " & _
                "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], " & _
                "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], " & _
                "[Terms], [SyncGuid]) VALUES (@Country, @HQID, @LastUpdated, @State, @ID, @SupplierName, @ContactName, @Address1, " & _
                "@Address2, @City, @Zip, @EmailAddress, @WebPageAddress, @Code, @AccountNumber, @TaxNumber, " & _
                "@CurrencyID, @PhoneNumber, @FaxNumber, @CustomText1, @CustomText2, @CustomText3, @CustomText4, " & _
                "@CustomText5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, " & _
                "@CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @Notes, @Terms, @SyncGuid)"

            ' Using disposes only the command. The connection and transaction stay with the caller
            ' and remain open after this method returns.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' String columns are bound as NVarChar with no size given, so each length is taken
                ' from the value supplied.
                scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' SqlDbType.DateTime follows the SQL Server datetime type, which has a narrower
                ' range and precision than a .NET DateTime.
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = strSupplierName
                scCommand.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = strContactName
                scCommand.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = strAddress1
                scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scCommand.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = strWebPageAddress
                scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                scCommand.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                ' CurrencyID is an integer key column, bound as Int like HQID and ID.
                scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                scCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                scCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                scCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                scCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                scCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                ' SqlDbType.Float corresponds to the .NET Double, so the five custom numbers are
                ' passed with no conversion.
                scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                ' An empty nullable DateTime counts as Nothing here, so the column gets DBNull and
                ' is stored as SQL NULL. For example, if dtCustomDate1 is Nothing and
                ' dtCustomDate2 has a value, CustomDate1 is stored as NULL and CustomDate2 as that
                ' value. The same pattern is repeated for dates 2 to 5.
                If dtCustomDate1 Is Nothing Then
                    scCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' When the nullable has a value, assigning it to the Object-typed Value boxes
                    ' the underlying DateTime.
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
                ' Notes and Terms are bound like the other text columns, with no special handling
                ' for missing values.
                scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                ' SyncGuid is bound as UniqueIdentifier, so the Guid is stored in its native SQL
                ' form rather than as text.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The row count that ExecuteNonQuery returns is ignored. Success is judged only by
                ' the absence of an exception.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort is rethrown as it is, so it is not turned into an
            ' ApplicationException by the general handler below.
            Throw

        Catch ex As Exception

            ' Any other error is wrapped with the method and table name added to the message, and
            ' the original exception is kept as InnerException so its details and stack are not
            ' lost.
            Throw New ApplicationException("clsDbSupplier.Insert: Error inserting record to table ""Supplier"": " _
                & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts the row without an ID, lets the server generate the identity value, and writes that
    ''' value back into drRow("ID"). This keeps the row in memory consistent with the table. Every
    ''' other column is read from the row by name, so the row must contain all of those columns.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
        ByVal drRow As clsDbSupplier.clsDrSupplier)

        ' Both commands below run inside this block, so a failure in either one is wrapped the
        ' same way.
        Try

            ' This statement is the same as the one in InsertManualKeys except that ID is left out
            ' of both the column list and the VALUES list, so the table's identity rule supplies
            ' it.
            Dim strSQL As String = "INSERT INTO [Supplier] ([Country], [HQID], " & _
                "[LastUpdated], [State], " & _
                "[SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
                "[WebPageAddress], [Code], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " & _
                "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], " & _
                "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], " & _
                "[Terms], [SyncGuid]) VALUES (@Country, @HQID, @LastUpdated, @State, @SupplierName, @ContactName, @Address1, " & _
                "@Address2, @City, @Zip, @EmailAddress, @WebPageAddress, @Code, @AccountNumber, @TaxNumber, " & _
                "@CurrencyID, @PhoneNumber, @FaxNumber, @CustomText1, @CustomText2, @CustomText3, @CustomText4, " & _
                "@CustomText5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, " & _
                "@CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @Notes, @Terms, @SyncGuid)"

            ' The insert and the identity query that follows must use the same connection and
            ' transaction so that they run in the same session.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Values are copied straight from the row. A DBNull in the row is therefore sent
                ' as SQL NULL, which is why the date columns need none of the Nothing checks that
                ' Insert uses.
                scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                scCommand.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = drRow("SupplierName")
                scCommand.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = drRow("ContactName")
                scCommand.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = drRow("Address1")
                scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                scCommand.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = drRow("WebPageAddress")
                scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = drRow("Code")
                scCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
                scCommand.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
                scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                scCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
                scCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
                scCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
                scCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
                scCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
                scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
                scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
                scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
                scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
                scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
                ' The custom dates are passed through whether they hold a DateTime or DBNull.
                scCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
                scCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
                scCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
                scCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
                scCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
                scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
                scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
                ' SyncGuid comes from the row like every other column; this method does not
                ' generate one.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The insert must finish before the identity query runs, because that query reads
                ' whatever identity the session generated last.
                scCommand.ExecuteNonQuery()

            End Using

            ' @@Identity returns the last identity value generated in the current session. Running
            ' it straight after the insert, on the same connection and transaction, ties the
            ' result to the row just written.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                ' ExecuteScalar returns the first column of the first row, which is the new key.
                ' For example, if the server assigns 57, drRow("ID") becomes 57, so later code
                ' that uses this row sees the stored key.
                drRow("ID") = scCommand.ExecuteScalar

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort is rethrown unwrapped, the same as in Insert.
            Throw

        Catch ex As Exception

            ' The message names InsertAutoKeys, and the failure may have come from either the
            ' insert or the identity query.
            Throw New ApplicationException("clsDbSupplier.InsertAutoKeys: Error inserting record to table ""Supplier"": " _
                & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts the row with the ID value already in drRow, for cases where the key is set before
    ''' saving. The row's ID must not clash with an existing key in the table, or the server rejects
    ''' the insert and the error is wrapped below.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
        ByVal drRow As clsDbSupplier.clsDrSupplier)

        Try

            ' This statement matches the one in Insert, including the explicit ID column, so both
            ' write a caller-chosen key.
            Dim strSQL As String = "INSERT INTO [Supplier] ([Country], [HQID], " & _
                "[LastUpdated], [State], " & _
                "[ID], " & _
                "[SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
                "[WebPageAddress], [Code], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], " & _
                "[FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], " & _
                "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], " & _
                "[Terms], [SyncGuid]) VALUES (@Country, @HQID, @LastUpdated, @State, @ID, @SupplierName, @ContactName, @Address1, " & _
                "@Address2, @City, @Zip, @EmailAddress, @WebPageAddress, @Code, @AccountNumber, @TaxNumber, " & _
                "@CurrencyID, @PhoneNumber, @FaxNumber, @CustomText1, @CustomText2, @CustomText3, @CustomText4, " & _
                "@CustomText5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, " & _
                "@CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @Notes, @Terms, @SyncGuid)"

            ' The command runs on the caller's connection and transaction and is disposed when the
            ' block ends.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                ' The key is taken from the row as it stands, and nothing is read back from the
                ' server afterwards.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = drRow("SupplierName")
                scCommand.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = drRow("ContactName")
                scCommand.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = drRow("Address1")
                scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                scCommand.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = drRow("WebPageAddress")
                scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = drRow("Code")
                scCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
                scCommand.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
                scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                scCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
                scCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
                scCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
                scCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
                scCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
                scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
                scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
                scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
                scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
                scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
                scCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
                scCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
                scCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
                scCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
                scCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
                scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
                scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' This is the only database call in this method; unlike InsertAutoKeys, no
                ' follow-up query is run.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort is rethrown unchanged, so it keeps its own type for the caller.
            Throw

        Catch ex As Exception

            ' Other errors are wrapped with the table name and the server's message, and the
            ' original exception is kept as the inner exception.
            Throw New ApplicationException("clsDbSupplier.Insert: Error inserting record to table ""Supplier"": " _
                & ex.Message, ex)

        End Try

    End Sub

End Class
