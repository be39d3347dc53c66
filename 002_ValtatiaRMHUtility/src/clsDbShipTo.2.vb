' Writes rows to the SQL Server table ShipTo through parameterized INSERT and UPDATE statements,
' taking field values either as separate arguments or from a clsDbShipTo.clsDrShipTo row read by
' column name. The inserts run on a connection the caller has already opened, most of them inside
' the caller's SqlTransaction. They come in two key modes: manual-key variants send the caller's
' ID, while auto-key variants leave ID out and read the new key back with SELECT @@Identity on the
' same connection and transaction. The updates open and close their own connection from
' g_strConnectionString, so they run outside any caller transaction and find the row by ID. Every
' method rethrows a ThreadAbortException untouched and wraps any other failure in an
' ApplicationException that keeps the original as its inner exception.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipTo

    '************************************************************************
    '*  Purpose  : insert a record to table "ShipTo".
    '*  Inputs   : scConnection = SqlConnection.
    '*  Outputs  : none.
    '************************************************************************
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, _
            ByVal drRow As clsDbShipTo.clsDrShipTo)

        ' The command is built without a transaction, so scConnection must be open and must not
        ' hold a pending local SqlTransaction. SqlClient refuses to run a command whose
        ' Transaction is unset on such a connection, and that failure is wrapped below.
        Try
            Dim strSyntax As String

            ' The caller's ID is written explicitly into [ID], so keeping the key unique is the
            ' caller's job. A clash fails the INSERT if the table enforces a key. The column list
            ' and the VALUES list pair by position, while the parameters below pair with the
            ' placeholders by name.
            strSyntax = "INSERT INTO [ShipTo] ([Address], [Address2], " & _
                "[City], [Company], [Country], [CustomerID], [HQID], " & _
                "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], " & _
                "[EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) " & _
                "VALUES (@Address, @Address2, @City, @Company, @Country, " & _
                "@CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, " & _
                "@Zip, @ID, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"

            Using com As New SqlCommand(strSyntax, scConnection)
                ' Each value is read from the row's indexer by column name and sent as is. A
                ' DBNull goes to the server as SQL NULL, while a Nothing Value makes SqlClient
                ' treat the parameter as not supplied, and the command fails. No size is given for
                ' the NVarChar parameters, so SqlClient sizes each one from its value.
                com.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                com.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                com.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                com.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                com.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                com.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                com.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                ' SqlDbType.DateTime has a narrower range than .NET DateTime, so an uninitialized
                ' DateTime (its minimum value) is rejected when the command runs. Stored times are
                ' rounded to steps of about 3.33 ms.
                com.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                com.Parameters.Add("@Name", SqlDbType.NVarChar).Value = drRow("Name")
                com.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                com.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                com.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                com.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                com.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                com.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                com.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                com.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The affected-row count is discarded, so success here means only that the server
                ' raised no error.
                com.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Bare Throw keeps the original stack. This clause must stay ahead of the general
            ' Exception clause, or the abort would be wrapped like any other error.
            Throw '(do not log)
        Catch ex As Exception
            ' Connection, constraint and conversion errors are all wrapped here, so callers get a
            ' message that names the table, with the original exception kept as InnerException.
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    '************************************************************************
    '*  Purpose  : insert a record to table "ShipTo".
    '*  Inputs   : scConnection = SqlConnection.
    '*             stTransaction = SqlTransaction.
    '*  Outputs  : Integer = Unique identifier for the new record.
    '************************************************************************
    Friend Shared Function Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal strAddress As String, _
            ByVal strAddress2 As String, _
            ByVal strCity As String, _
            ByVal strCompany As String, _
            ByVal strCountry As String, _
            ByVal intCustomerID As Integer, _
            ByVal intHQID As Integer, _
            ByVal dtLastUpdated As DateTime, _
            ByVal strName As String, _
            ByVal strState As String, _
            ByVal intStoreID As Integer, _
            ByVal strZip As String, _
            ByVal strEmailAddress As String, _
            ByVal strPhoneNumber As String, _
            ByVal strFaxNumber As String, _
            ByVal guidSyncGuid As Guid) As Integer
        ' Returns the identity value the INSERT produced. scConnection must be open, and
        ' stTransaction must belong to it.
        Try
            Dim strSyntax As String

            ' [ID] is left out of both lists so the database generates it. The generated key is
            ' read back after the INSERT.
            strSyntax = "INSERT INTO [ShipTo] ([Address], [Address2], [City], " & _
                "[Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [EmailAddress], " & _
                "[PhoneNumber], [FaxNumber], [SyncGuid]) VALUES (@Address, @Address2, " & _
                "@City, @Company, @Country, " & _
                "@CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, " & _
                "@EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"

            ' Binding the command to stTransaction keeps the INSERT inside the caller's unit of
            ' work. A later rollback removes the row, and its key is not committed until the
            ' caller commits.
            Using com As New SqlCommand(strSyntax, scConnection, stTransaction)
                ' A Nothing string leaves the parameter Value null, which SqlClient reports as a
                ' missing parameter. These String arguments cannot carry DBNull, so every text
                ' field needs a non-Nothing string.
                com.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                com.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                com.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                com.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                com.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                com.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                com.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                com.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                com.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                com.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                com.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                com.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                com.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                com.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                com.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                com.ExecuteNonQuery()
            End Using

            ' @@Identity gives the last identity value made in this session in any scope. The
            ' query must therefore run on the same connection, under the same transaction,
            ' straight after the INSERT. An identity value created in between, for example by a
            ' trigger, would be returned instead.
            Using com1 As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The server returns the value as numeric, which ExecuteScalar yields as a
                ' Decimal; for example, 42D becomes 42 after CInt. If no identity was generated,
                ' the result is DBNull, CInt throws, and the catch below wraps it. Assigning to
                ' the function name sets the return value.
                Insert = CInt(com1.ExecuteScalar())
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Same rule as the other methods: the abort passes through unwrapped.
            Throw '(do not log)
        Catch ex As Exception
            ' Both overloads named Insert use this message text, so the inner exception is what
            ' tells the failures apart.
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    '************************************************************************
    '*  Purpose  : insert a record to table "ShipTo".
    '*  Inputs   : scConnection = SqlConnection.
    '*             stTransaction = SqlTransaction.
    '*  Outputs  : none.
    '************************************************************************
    Friend Shared Sub Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal strAddress As String, _
            ByVal strAddress2 As String, _
            ByVal strCity As String, _
            ByVal strCompany As String, _
            ByVal strCountry As String, _
            ByVal intCustomerID As Integer, _
            ByVal intHQID As Integer, _
            ByVal dtLastUpdated As DateTime, _
            ByVal strName As String, _
            ByVal strState As String, _
            ByVal intStoreID As Integer, _
            ByVal strZip As String, _
            ByVal intID As Integer, _
            ByVal strEmailAddress As String, _
            ByVal strPhoneNumber As String, _
            ByVal strFaxNumber As String, _
            ByVal guidSyncGuid As Guid)

        ' Runs the same statement as the row-based InsertManualKeys, fed from arguments and inside
        ' stTransaction. Nothing is returned because the caller already holds the key.
        Try
            Dim strSyntax As String

            ' [ID] sits between [Zip] and [EmailAddress] in both the column list and the VALUES
            ' list, and the two must stay aligned.
            strSyntax = "INSERT INTO [ShipTo] ([Address], [Address2], " & _
                "[City], [Company], [Country], [CustomerID], [HQID], " & _
                "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], " & _
                "[EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) " & _
                "VALUES (@Address, @Address2, @City, @Company, @Country, " & _
                "@CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, " & _
                "@Zip, @ID, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"

            ' stTransaction must be the transaction active on scConnection, or SqlClient throws
            ' before anything executes.
            Using com As New SqlCommand(strSyntax, scConnection, stTransaction)
                com.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                com.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                com.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                com.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                com.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                com.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                com.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                com.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                com.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                com.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                com.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                ' intID is stored verbatim and not checked here, so a duplicate only surfaces as a
                ' server error, and only if a key constraint exists.
                com.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                com.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                com.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                com.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                com.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                com.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' The abort is rethrown as is, keeping it out of the ApplicationException wrapping
            ' below.
            Throw '(do not log)
        Catch ex As Exception
            ' The message names Insert, matching the Integer-returning overload, while the
            ' original error stays in InnerException.
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    '************************************************************************
    '*  Purpose  : insert a record to table "ShipTo".
    '*  Inputs   : scConnection = SqlConnection.
    '*             stTransaction = SqlTransaction.
    '*  Outputs  : none.
    '************************************************************************
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal drRow As clsDbShipTo.clsDrShipTo)

        ' Unlike the Integer-returning Insert, this method writes the generated key back into
        ' drRow, so the caller's row object carries its new ID after the call.
        Try
            Dim strSyntax As String

            ' [ID] is omitted, so any value already in drRow("ID") is ignored for the INSERT and
            ' then overwritten by the read-back below.
            strSyntax = "INSERT INTO [ShipTo] ([Address], [Address2], " & _
                "[City], [Company], [Country], [CustomerID], [HQID], " & _
                "[LastUpdated], [Name], [State], [StoreID], [Zip], " & _
                "[EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) " & _
                "VALUES (@Address, @Address2, @City, @Company, @Country, " & _
                "@CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, " & _
                "@Zip, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"

            ' Both commands share stTransaction, which keeps the INSERT and the identity query in
            ' one session and one unit of work.
            Using com As New SqlCommand(strSyntax, scConnection, stTransaction)
                com.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                com.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                com.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                com.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                com.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                com.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                com.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                com.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                com.Parameters.Add("@Name", SqlDbType.NVarChar).Value = drRow("Name")
                com.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                com.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                com.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                com.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                com.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                com.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                com.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                ' The INSERT must complete before the identity query runs. Reversing the two would
                ' read an older identity value, or DBNull.
                com.ExecuteNonQuery()
            End Using

            ' This must run on the same connection immediately after the INSERT, because
            ' @@Identity is per session and would include any identity value created in between.
            Using com1 As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' No CInt is applied, so the Decimal that ExecuteScalar returns, or DBNull if no
                ' identity was made, goes straight to the row's indexer. With Option Strict Off,
                ' what that indexer does with the value decides the stored result.
                drRow("ID") = com1.ExecuteScalar()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw '(do not log)
        Catch ex As Exception
            ' This message names InsertAutoKeys, so its failures can be told apart from those of
            ' the Insert overloads.
            Throw New ApplicationException("clsDbShipTo.InsertAutoKeys: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    '************************************************************************
    '*  Purpose  : insert a record to table "ShipTo".
    '*  Inputs   : scConnection = SqlConnection.
    '*             stTransaction = SqlTransaction.
    '*  Outputs  : none.
    '************************************************************************
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal drRow As clsDbShipTo.clsDrShipTo)

        ' Works like the connection-only InsertManualKeys above, with the same statement and row
        ' fields. It runs under stTransaction, so the insert commits or rolls back with the
        ' caller's other work.
        Try
            Dim strSyntax As String

            strSyntax = "INSERT INTO [ShipTo] ([Address], [Address2], " & _
                "[City], [Company], [Country], [CustomerID], [HQID], " & _
                "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], " & _
                "[EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) " & _
                "VALUES (@Address, @Address2, @City, @Company, @Country, " & _
                "@CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, " & _
                "@Zip, @ID, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"

            Using com As New SqlCommand(strSyntax, scConnection, stTransaction)
                com.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                com.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                com.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                com.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                com.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                com.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                com.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                com.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                com.Parameters.Add("@Name", SqlDbType.NVarChar).Value = drRow("Name")
                com.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                com.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                com.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                ' The key comes from drRow("ID") and nothing is read back afterwards, so the row
                ' object is left unchanged.
                com.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                com.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                com.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                com.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                com.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                com.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' The abort propagates untouched, so the caller's transaction handling sees the real
            ' exception type.
            Throw '(do not log)
        Catch ex As Exception
            ' A failure here leaves stTransaction open. Rolling it back or continuing is up to the
            ' caller.
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    '************************************************************************
    '*  Purpose  : update a record in table "ShipTo".
    '*  Inputs   : field values of the record.
    '*  Outputs  : none.
    '************************************************************************
    Friend Shared Sub Update( _
            ByVal strAddress As String, _
            ByVal strAddress2 As String, _
            ByVal strCity As String, _
            ByVal strCompany As String, _
            ByVal strCountry As String, _
            ByVal intCustomerID As Integer, _
            ByVal intHQID As Integer, _
            ByVal dtLastUpdated As DateTime, _
            ByVal strName As String, _
            ByVal strState As String, _
            ByVal intStoreID As Integer, _
            ByVal strZip As String, _
            ByVal intID As Integer, _
            ByVal strEmailAddress As String, _
            ByVal strPhoneNumber As String, _
            ByVal strFaxNumber As String, _
            ByVal guidSyncGuid As Guid)

        ' Opens a fresh connection from g_strConnectionString instead of taking one. The update
        ' therefore commits on its own, cannot see rows from an uncommitted caller transaction,
        ' and may block on rows that such a transaction has locked.
        Try
            Dim strSyntax As String

            ' Every column except [ID] is overwritten, so callers must pass current values for any
            ' field they do not mean to change. [ID] only selects the row.
            strSyntax = "UPDATE [ShipTo] SET [Address] = @Address, " & _
                "[Address2] = @Address2, [City] = @City, " & _
                "[Company] = @Company, [Country] = @Country, " & _
                "[CustomerID] = @CustomerID, [HQID] = @HQID, " & _
                "[LastUpdated] = @LastUpdated, [Name] = @Name, " & _
                "[State] = @State, [StoreID] = @StoreID, [Zip] = @Zip, " & _
                "[EmailAddress] = @EmailAddress, [PhoneNumber] = @PhoneNumber, " & _
                "[FaxNumber] = @FaxNumber, [SyncGuid] = @SyncGuid " & _
                "WHERE [ID] = @ID"

            ' Using disposes the connection even when the command throws, so a failure does not
            ' leave it open.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using com As New SqlCommand(strSyntax, scConnection)
                    ' Adding @ID first has no effect on binding, because SqlClient matches
                    ' parameters by name.
                    com.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    com.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                    com.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    com.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    com.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                    com.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    com.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    com.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' As with the inserts, a DateTime outside SqlDbType.DateTime's range fails at
                    ' execution and is wrapped below.
                    com.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    com.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    com.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    com.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    com.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    com.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    com.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    com.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    ' If no row has this ID, zero rows are affected, and the method still returns
                    ' normally because the count is ignored.
                    com.ExecuteNonQuery()
                End Using
                ' Closes the connection on the success path. On an exception this line is skipped,
                ' and the disposal at End Using closes it instead.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' The abort passes through unwrapped, even though the connection is being disposed on
            ' the way out.
            Throw '(do not log)
        Catch ex As Exception
            ' The original error, such as a SqlException from a constraint or a conversion, stays
            ' available as InnerException.
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    '************************************************************************
    '*  Purpose  : update a record in table "ShipTo".
    '*  Inputs   : drRow = record to update.
    '*  Outputs  : none.
    '************************************************************************
    Friend Shared Sub Update(ByVal drRow As clsDbShipTo.clsDrShipTo)

        ' Works like the argument-based Update, with the same statement and its own connection,
        ' but reads the values from drRow by column name.
        Try
            Dim strSyntax As String

            strSyntax = "UPDATE [ShipTo] SET [Address] = @Address, " & _
                "[Address2] = @Address2, [City] = @City, " & _
                "[Company] = @Company, [Country] = @Country, " & _
                "[CustomerID] = @CustomerID, [HQID] = @HQID, " & _
                "[LastUpdated] = @LastUpdated, [Name] = @Name, " & _
                "[State] = @State, [StoreID] = @StoreID, [Zip] = @Zip, " & _
                "[EmailAddress] = @EmailAddress, [PhoneNumber] = @PhoneNumber, " & _
                "[FaxNumber] = @FaxNumber, [SyncGuid] = @SyncGuid " & _
                "WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using com As New SqlCommand(strSyntax, scConnection)
                    ' drRow("ID") picks the row to change. If it is DBNull, the WHERE comparison
                    ' matches no row, so nothing is updated and no error is raised.
                    com.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    com.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                    com.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                    com.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                    com.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                    com.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                    com.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                    com.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                    ' The row's LastUpdated value is sent as is; no new timestamp is taken here.
                    com.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                    com.Parameters.Add("@Name", SqlDbType.NVarChar).Value = drRow("Name")
                    com.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                    com.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    com.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                    com.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                    com.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                    com.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                    com.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    ' As in the other Update, the affected-row count is ignored, so an ID with no
                    ' matching row goes unnoticed.
                    com.ExecuteNonQuery()
                End Using
                ' Closes the connection early on success; End Using still disposes it on every
                ' path.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' The abort is rethrown unchanged rather than wrapped.
            Throw '(do not log)
        Catch ex As Exception
            ' Both Update overloads share this message text, and the inner exception carries the
            ' server's detail.
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

End Class
