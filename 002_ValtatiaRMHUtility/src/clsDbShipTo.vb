' Writes rows to the ShipTo table through parameterized INSERT statements and reports each failure
' as an ApplicationException. One group of overloads opens its own connection from
' g_strConnectionString and closes it. The other group runs on a connection the caller has already
' opened and leaves it open. Within each group, some variants let the identity column assign ID
' and read it back with SELECT @@Identity on the same connection, and others write an ID the
' caller supplies. Values arrive either as separate typed arguments or from a clsDrShipTo row read
' by column name, and the row-based auto-ID variants store the new ID back into that row.
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbShipTo

#Region " Insert Methods "

#Region " Old Insert But New Data "
    ''' <summary>
    ''' Inserts one ShipTo row on a connection it opens itself and returns the ID the database
    ''' generated. Every column except ID is supplied, so the identity column fills ID in; the
    ''' sixteen arguments map one to one onto the sixteen named columns.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal strAddress As String, _
        ByVal strAddress2 As String, _
        ByVal strCity As String, _
        ByVal strCompany As String, _
        ByVal strCountry As String, _
        ByVal intCustomerID As Integer, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strName As String, _
        ByVal strState As String, _
        ByVal intStoreID As Integer, _
        ByVal strZip As String, _
        ByVal strEmailAddress As String, _
        ByVal strPhoneNumber As String, _
        ByVal strFaxNumber As String, _
        ByVal guidSyncGuid As System.Guid) As Integer
        Try
            ' The column list, the VALUES list and the parameters added below must stay in step; a
            ' name used in the SQL but never added makes SQL Server report a parameter that was
            ' not supplied.
            Const strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"
            ' The connection lives only for this call, and Using disposes it on every path. Both
            ' commands below share it, which is what lets SELECT @@Identity see this insert.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' NVarChar parameters are added without a size, so each size is taken from its
                    ' value's length. A string argument that is Nothing leaves the parameter value
                    ' null, which SqlCommand treats as not supplied, so the insert fails and
                    ' surfaces as the ApplicationException below.
                    scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                    scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                    scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' SqlDbType.DateTime covers a narrower range than .NET Date, so an unset Date
                    ' (the type's default value) overflows when the command executes instead of
                    ' being stored.
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    ' The affected-row count is discarded; success is judged only by the absence
                    ' of an exception.
                    scCommand.ExecuteNonQuery()
                End Using
                ' @@Identity returns the last identity value generated in this session. It must
                ' therefore run on the same open connection and after the INSERT; on a new
                ' connection it would not refer to this row.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    ' The scalar comes back as a Decimal because @@Identity is numeric, for
                    ' example 1042D, and CInt turns it into the Integer 1042. Assigning to the
                    ' function name sets the return value, which is handed back when the Try block
                    ' completes.
                    Insert = CInt(scCommand.ExecuteScalar())
                End Using
                ' Runs only on success; if anything above throws, the Using still disposes the
                ' connection.
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Thread aborts are rethrown untouched, so they are not turned into an
            ' ApplicationException and keep their original stack.
            Throw
        Catch ex As Exception
            ' Any other failure, from opening the connection to reading the identity, is wrapped
            ' with the method and table name, and the original exception stays reachable as
            ' InnerException.
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Variant of the self-connecting Insert that writes a caller-chosen ID instead of letting the
    ''' identity column assign one, so it has nothing to return.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal strAddress As String, _
        ByVal strAddress2 As String, _
        ByVal strCity As String, _
        ByVal strCompany As String, _
        ByVal strCountry As String, _
        ByVal intCustomerID As Integer, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strName As String, _
        ByVal strState As String, _
        ByVal intStoreID As Integer, _
        ByVal strZip As String, _
        ByVal intID As Integer, _
        ByVal strEmailAddress As String, _
        ByVal strPhoneNumber As String, _
        ByVal strFaxNumber As String, _
        ByVal guidSyncGuid As System.Guid)
        Try
            Const strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @ID, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                ' IDENTITY_INSERT is a session setting, so it is switched on and off in the same
                ' batch as the INSERT. Without ON, SQL Server rejects an explicit value for the
                ' identity column. SQL Server allows the setting on only one table per session at
                ' a time.
                Using scCommand As New SqlCommand("SET IDENTITY_INSERT [ShipTo] ON; " & strSQL & "; SET IDENTITY_INSERT [ShipTo] OFF", scConnection)
                    scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                    scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                    scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    ' The ID is stored exactly as given; whether a repeated or out-of-sequence
                    ' value is accepted is left to the table's own constraints.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same auto-ID insert but takes every value from drRow by column name. Instead of
    ''' returning the new ID, it writes the ID back into drRow("ID"), so the caller's row ends up
    ''' holding its database key.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDrShipTo)
        Try
            Const strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' Each parameter receives whatever the row's indexer returns, with no
                    ' conversion here. A DBNull value is stored as SQL NULL, while a value that
                    ' cannot be converted to the parameter type fails only when the command
                    ' executes.
                    scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                    scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                    scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                    scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                    scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = drRow("Name")
                    scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                    scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                    scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                    scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    scCommand.ExecuteNonQuery()
                End Using
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    ' Unlike the Insert function, this stores the scalar without CInt, so the row
                    ' receives the Decimal from @@Identity and any conversion to the column's type
                    ' is left to the row's indexer.
                    drRow("ID") = scCommand.ExecuteScalar()
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.InsertAutoKeys: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes drRow with the ID it already holds, wrapping the insert in the same IDENTITY_INSERT
    ''' batch as the explicit-ID Insert. The row is only read here and is not changed.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal drRow As clsDrShipTo)
        Try
            Const strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @ID, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                ' The same session-scoped ON/OFF batch as the explicit-ID Insert, so drRow("ID")
                ' must already hold the key to store.
                Using scCommand As New SqlCommand("SET IDENTITY_INSERT [ShipTo] ON; " & strSQL & "; SET IDENTITY_INSERT [ShipTo] OFF", scConnection)
                    scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                    scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                    scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                    scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                    scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = drRow("Name")
                    scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                    scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                    scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region " Old Insert with old data "
    ''' <summary>
    ''' Runs the auto-ID insert on a connection the caller owns, which must already be open. It is
    ''' neither opened, closed nor disposed here, so several inserts can share one connection.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
        ByVal strAddress As String, _
        ByVal strAddress2 As String, _
        ByVal strCity As String, _
        ByVal strCompany As String, _
        ByVal strCountry As String, _
        ByVal intCustomerID As Integer, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strName As String, _
        ByVal strState As String, _
        ByVal intStoreID As Integer, _
        ByVal strZip As String, _
        ByVal strEmailAddress As String, _
        ByVal strPhoneNumber As String, _
        ByVal strFaxNumber As String, _
        ByVal guidSyncGuid As System.Guid) As Integer
        Try
            Const strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"
            ' No SqlTransaction is assigned to these commands, so they cannot run on a connection
            ' that has a pending local transaction; SqlCommand raises an error in that case.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using
            ' This reads the identity on the same caller connection the INSERT just used, which is
            ' what ties @@Identity to this insert's session.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                ' Converted with CInt as in the self-connecting overload; a value outside the
                ' Integer range would throw and be wrapped below.
                Insert = CInt(scCommand.ExecuteScalar())
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Explicit-ID insert on the caller's open connection. Unlike the self-connecting version, it
    ''' sends no SET IDENTITY_INSERT, so the caller must already have switched IDENTITY_INSERT ON
    ''' for ShipTo on this connection, and switch it off afterwards, or SQL Server rejects the
    ''' explicit ID.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
        ByVal strAddress As String, _
        ByVal strAddress2 As String, _
        ByVal strCity As String, _
        ByVal strCompany As String, _
        ByVal strCountry As String, _
        ByVal intCustomerID As Integer, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strName As String, _
        ByVal strState As String, _
        ByVal intStoreID As Integer, _
        ByVal strZip As String, _
        ByVal intID As Integer, _
        ByVal strEmailAddress As String, _
        ByVal strPhoneNumber As String, _
        ByVal strFaxNumber As String, _
        ByVal guidSyncGuid As System.Guid)
        Try
            Const strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @ID, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                ' Supplying ID is what makes the IDENTITY_INSERT requirement apply; every other
                ' column is bound exactly as in the auto-ID overload.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Row-based auto-ID insert on the caller's open connection. It fills the parameters from
    ''' drRow, runs the INSERT, then writes the new identity back into drRow("ID"), leaving the
    ''' connection open for the caller.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrShipTo)
        Try
            Const strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @EmailAddress, @PhoneNumber, @FaxNumber, @SyncGuid)"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = drRow("Name")
                scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
                scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
                scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                ' The row changes only after both commands succeed, so if the insert fails drRow
                ' keeps its previous ID.
                drRow("ID") = scCommand.ExecuteScalar()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The exception is wrapped with this method's name; the caller still owns the
            ' connection and must dispose it even after this exception.
            Throw New ApplicationException("clsDbShipTo.InsertAutoKeys: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#End Region


End Class
