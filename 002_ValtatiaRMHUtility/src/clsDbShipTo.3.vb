' Reads and writes rows of the ShipTo table through ADO.NET as shared members of clsDbShipTo.
' Update comes in three shapes: every column from separate arguments, every column from a
' clsDrShipTo row, or only the columns named by caller-built SqlParameters. The parameter-driven
' shape exists in three forms: one opens its own connection from g_strConnectionString, one runs
' on a connection the caller passes, and one also enlists the caller's SqlTransaction. The two
' full-column shapes exist only on a caller's connection, with or without the transaction. The
' GetDataRow family always opens its own connection, fills a clsDtShipTo and hands back its first
' row, or Nothing when nothing matched. Every method wraps any failure except ThreadAbortException
' in an ApplicationException that keeps the original as InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Linq

Imports Valtatia.Logging

Partial Friend NotInheritable Class clsDbShipTo
    ''Shared Functions


#Region "Insert"


#End Region


#Region "Update"

    ''' <summary>
    ''' Sets only the columns named by aspParams on the row whose ID is intID, opening and closing
    ''' its own connection. Each parameter name, minus its leading '@', must equal a ShipTo column
    ''' name, because that one name becomes both the target column and the placeholder.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim strSQL As String
        ' Collects one "[Column] = @Column" fragment per parameter, kept in the order the caller
        ' passed them, so the SET list follows that order.
        Dim aList As New List(Of String)

        Try
            ' Build UPDATE Transact-SQL statement.
            For Each sp As SqlParameter In aspParams
                ' This throw happens inside the Try, so the generic Catch below rewraps it, giving
                ' a message such as "clsDbShipTo.Update: Error updating record in table "ShipTo":
                ' Parameter name missing leading '@'. Parameter: City".
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Worked example: "@City" gives "[City] = @City". TrimStart removes every leading
                ' '@', so "@@City" would also name the column [City] while the placeholder stays
                ' "@@City".
                aList.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next
            ' For parameters @City and @Zip this yields "UPDATE [ShipTo] SET [City] = @City, [Zip]
            ' = @Zip WHERE [ID] = @ID". At least one parameter is required, because an empty SET
            ' list gives statement text the server rejects, and that error arrives wrapped by the
            ' Catch below.
            strSQL = "UPDATE [ShipTo] SET " & Join(aList.ToArray, ", ") & " WHERE [ID] = @ID"

            ' Execute the statement.
            Using scConnection As New SqlConnection(g_strConnectionString)
                ' The Using blocks dispose the command and connection on every path, including
                ' when ExecuteNonQuery throws.
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' @ID is added first as Int. None of the caller's parameters may also be named
                    ' @ID, since the statement would then declare that name twice.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's SqlParameter objects themselves, and
                    ' SqlClient lets a parameter belong to only one collection at a time, so each
                    ' call needs freshly created parameter objects.
                    scCommand.Parameters.AddRange(aspParams)
                    ' The affected-row count is discarded, so an ID that matches no row updates
                    ' nothing and raises no error.
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown unchanged, so the abort keeps its own type instead of being hidden inside
            ' the ApplicationException built below.
            Throw
        Catch ex As Exception
            ' Prefixes the method and table to the original message and keeps the original
            ' exception as InnerException, so the server error number and stack stay reachable.
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & _
                    ex.Message, ex)
        End Try

    End Sub

#End Region


#Region "Transacted Update"

    ''' <summary>
    ''' Updates record in database table as part of active transaction.
    ''' </summary>
    ''' <param name="strAddress">Replaces existing value.</param>
    ''' <param name="strAddress2">Replaces existing value.</param>
    ''' <param name="strCity">Replaces existing value.</param>
    ''' <param name="strCompany">Replaces existing value.</param>
    ''' <param name="strCountry">Replaces existing value.</param>
    ''' <param name="intCustomerID">Replaces existing value.</param>
    ''' <param name="intHQID">Replaces existing value.</param>
    ''' <param name="dtLastUpdated">Replaces existing value.</param>
    ''' <param name="strName">Replaces existing value.</param>
    ''' <param name="strState">Replaces existing value.</param>
    ''' <param name="intStoreID">Replaces existing value.</param>
    ''' <param name="strZip">Replaces existing value.</param>
    ''' <param name="intID">Identifies record to update.</param>
    ''' <param name="strEmailAddress">Replaces existing value.</param>
    ''' <param name="strPhoneNumber">Replaces existing value.</param>
    ''' <param name="strFaxNumber">Replaces existing value.</param>
    ''' <param name="guidSyncGuid">Replaces existing value.</param>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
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
            ' Writes all sixteen non-key columns. The WHERE clause tests only ID, so the row is
            ' overwritten whatever it currently holds, and DBTimeStamp is neither written nor
            ' checked.
            Dim strSQL As String = _
                    "UPDATE [ShipTo] " & _
                    "SET [Address] = @Address, [Address2] = @Address2, [City] = @City, " & _
                    "[Company] = @Company, [Country] = @Country, [CustomerID] = @CustomerID, " & _
                    "[HQID] = @HQID, [LastUpdated] = @LastUpdated, [Name] = @Name, " & _
                    "[State] = @State, [StoreID] = @StoreID, [Zip] = @Zip, " & _
                    "[EmailAddress] = @EmailAddress, [PhoneNumber] = @PhoneNumber, " & _
                    "[FaxNumber] = @FaxNumber, [SyncGuid] = @SyncGuid " & _
                    "WHERE [ID] = @ID"
            ' Runs on the caller's connection, which must already be open and is left open here.
            ' No transaction is set on this command, so ADO.NET refuses to execute it while that
            ' connection has a pending local transaction; the stTransaction overload covers that
            ' case.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' NVarChar parameters get no explicit size, so SqlClient sizes each one from its
                ' value. A Nothing string leaves Value unset, and the server then reports the
                ' parameter as not supplied.
                scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' SqlDbType.DateTime cannot hold Date.MinValue, so an unset dtLastUpdated makes
                ' the command fail instead of storing a value.
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' As with every update here, the affected-row count is not checked, so an intID
                ' with no matching row passes silently.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates record in database table as part of active transaction.
    ''' </summary>
    ''' <param name="drRow">Datarow containing values to udpate.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal drRow As clsDrShipTo)

        ' Same statement as the argument overload, but every value is read from drRow by column
        ' name. clsDrShipTo is a DataRow, so a column missing from its table throws at run time,
        ' and DBNull values reach the server as NULL.
        Try
            Dim strSQL As String = _
                    "UPDATE [ShipTo] " & _
                    "SET [Address] = @Address, [Address2] = @Address2, [City] = @City, " & _
                    "[Company] = @Company, [Country] = @Country, [CustomerID] = @CustomerID, " & _
                    "[HQID] = @HQID, [LastUpdated] = @LastUpdated, [Name] = @Name, " & _
                    "[State] = @State, [StoreID] = @StoreID, [Zip] = @Zip, " & _
                    "[EmailAddress] = @EmailAddress, [PhoneNumber] = @PhoneNumber, " & _
                    "[FaxNumber] = @FaxNumber, [SyncGuid] = @SyncGuid " & _
                    "WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The row's own ID column chooses the target, so one object supplies both the key
                ' and the new values. A row already marked Deleted has no current values and
                ' throws on the first read.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                ' LastUpdated is copied from the row as it is; this method does not stamp a new
                ' time.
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
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Works like the own-connection parameter overload, but uses the caller's already open
    ''' connection and leaves it open. The command carries no transaction, so the same
    ''' pending-transaction rule applies as for the other overloads that take only a connection.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim strSQL As String
        Dim aList As New List(Of String)

        Try
            ' Build UPDATE Transact-SQL statement.
            For Each sp As SqlParameter In aspParams
                ' Rejected names are rewrapped by the Catch below, just as in the own-connection
                ' overload.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                aList.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next
            ' Needs at least one parameter for a valid SET list. The caller's parameter objects
            ' must not already belong to another command's collection.
            strSQL = "UPDATE [ShipTo] SET " & Join(aList.ToArray, ", ") & " WHERE [ID] = @ID"

            ' Execute the statement.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                ' No row count is returned, so callers cannot tell whether intID existed.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & _
                    ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates record in database table as part of active transaction.
    ''' </summary>
    ''' <param name="strAddress">Replaces existing value.</param>
    ''' <param name="strAddress2">Replaces existing value.</param>
    ''' <param name="strCity">Replaces existing value.</param>
    ''' <param name="strCompany">Replaces existing value.</param>
    ''' <param name="strCountry">Replaces existing value.</param>
    ''' <param name="intCustomerID">Replaces existing value.</param>
    ''' <param name="intHQID">Replaces existing value.</param>
    ''' <param name="dtLastUpdated">Replaces existing value.</param>
    ''' <param name="strName">Replaces existing value.</param>
    ''' <param name="strState">Replaces existing value.</param>
    ''' <param name="intStoreID">Replaces existing value.</param>
    ''' <param name="strZip">Replaces existing value.</param>
    ''' <param name="intID">Identifies record to update.</param>
    ''' <param name="strEmailAddress">Replaces existing value.</param>
    ''' <param name="strPhoneNumber">Replaces existing value.</param>
    ''' <param name="strFaxNumber">Replaces existing value.</param>
    ''' <param name="guidSyncGuid">Replaces existing value.</param>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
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
            ' Same sixteen-column statement as the connection-only overload, differing only in the
            ' transaction passed to the command below.
            Dim strSQL As String = _
                    "UPDATE [ShipTo] " & _
                    "SET [Address] = @Address, [Address2] = @Address2, [City] = @City, " & _
                    "[Company] = @Company, [Country] = @Country, [CustomerID] = @CustomerID, " & _
                    "[HQID] = @HQID, [LastUpdated] = @LastUpdated, [Name] = @Name, " & _
                    "[State] = @State, [StoreID] = @StoreID, [Zip] = @Zip, " & _
                    "[EmailAddress] = @EmailAddress, [PhoneNumber] = @PhoneNumber, " & _
                    "[FaxNumber] = @FaxNumber, [SyncGuid] = @SyncGuid " & _
                    "WHERE [ID] = @ID"
            ' stTransaction must have been started on scConnection. The change then becomes
            ' permanent only when the caller commits, and a rollback undoes it.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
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
        Catch ex As System.Threading.ThreadAbortException
            ' An error here does not roll back the transaction; the caller decides whether to roll
            ' back or continue.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates record in database table as part of active transaction.
    ''' </summary>
    ''' <param name="drRow">Datarow containing values to udpate.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrShipTo)

        Try
            ' Same row-driven mapping as the connection-only row overload, with the command
            ' enlisted in stTransaction.
            Dim strSQL As String = _
                    "UPDATE [ShipTo] " & _
                    "SET [Address] = @Address, [Address2] = @Address2, [City] = @City, " & _
                    "[Company] = @Company, [Country] = @Country, [CustomerID] = @CustomerID, " & _
                    "[HQID] = @HQID, [LastUpdated] = @LastUpdated, [Name] = @Name, " & _
                    "[State] = @State, [StoreID] = @StoreID, [Zip] = @Zip, " & _
                    "[EmailAddress] = @EmailAddress, [PhoneNumber] = @PhoneNumber, " & _
                    "[FaxNumber] = @FaxNumber, [SyncGuid] = @SyncGuid " & _
                    "WHERE [ID] = @ID"
            ' Passing the transaction lets this command run on a connection that has a pending
            ' local transaction, which the connection-only row overload cannot do.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
                scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
                scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
                scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
                scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
                ' LastUpdated is taken from the row unchanged, so the caller must set it before
                ' calling if a fresh time is wanted.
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
        Catch ex As System.Threading.ThreadAbortException
            ' Leaves stTransaction open and uncommitted on every path; committing or rolling back
            ' belongs to the caller.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates record in database table as part of active transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
            ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Holds the generated "[Column] = @Column" fragments, as in the other parameter-driven
        ' overloads.
        Dim strSQL As String
        Dim aList As New List(Of String)

        Try
            ' Build UPDATE Transact-SQL statement.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' "@Zip" becomes "[Zip] = @Zip"; only leading '@' characters are removed.
                aList.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next
            ' An empty aspParams leaves an empty SET list, which the server rejects inside the
            ' transaction; the caller then chooses whether to roll back.
            strSQL = "UPDATE [ShipTo] SET " & Join(aList.ToArray, ", ") & " WHERE [ID] = @ID"

            ' Execute the statement.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The caller's parameters follow @ID in the collection and are attached by
                ' reference, so the same objects cannot be reused in another command.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & _
                    ex.Message, ex)
        End Try

    End Sub

#End Region


#Region "Delete"


#End Region


#Region "Select Rows"

    ''' <summary>
    ''' Returns first row selected.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrShipTo

        ' With no WHERE or ORDER BY, the server decides which row comes first. The result is
        ' therefore any one ShipTo row, or Nothing when the table is empty, and Fill reads the
        ' whole table before the first row is kept.
        Dim drRow As clsDrShipTo = Nothing

        Try
            Dim strSQL As String = _
                    "SELECT [Address], [Address2], [City], [Company], [Country], " & _
                    "[CustomerID], [HQID], [LastUpdated], [Name], [State], " & _
                    "[StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], " & _
                    "[PhoneNumber], [FaxNumber], [SyncGuid] " & _
                    "FROM [ShipTo]"
            ' Always uses the program-wide g_strConnectionString and never the caller's
            ' connection, so the read does not see uncommitted changes from a caller's
            ' transaction.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dt As New clsDtShipTo
                            ' The connection is already open, so Fill leaves it open, and the
                            ' explicit Close below ends it.
                            sdaAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' The cast relies on clsDtShipTo producing clsDrShipTo rows. The
                                ' returned row stays referenced after the table's Using block
                                ' ends.
                                drRow = DirectCast(dt.Rows(0), clsDrShipTo)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try

        ' Nothing signals that no row was found; callers must test for it before reading columns.
        Return drRow

    End Function


    ''' <summary>
    ''' Returns first row selected.
    ''' </summary>
    ''' <param name="aspParams">Zero or more parameters used as filter.</param>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrShipTo
        ' Combines every parameter as an equality test joined with AND. With no parameters no
        ' WHERE clause is added, so it behaves like the parameterless overload.
        Dim drRow As clsDrShipTo = Nothing

        Try
            Dim strSQL As String
            Dim aList As New List(Of String)

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], " & _
                    "[CustomerID], [HQID], [LastUpdated], [Name], [State], " & _
                    "[StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], " & _
                    "[PhoneNumber], [FaxNumber], [SyncGuid] " & _
                    "FROM [ShipTo]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Trim strips '@' from both ends of the name, so "@State" gives "[State] =
                ' @State".
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If aList.Count > 0 Then
                ' For @City and @State this appends " WHERE [City] = @City AND [State] = @State".
                ' A parameter whose Value is DBNull yields "= @X", which under the default
                ' ANSI_NULLS setting matches no NULL column.
                strSQL &= " WHERE " & Strings.Join(aList.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' Parameters are attached after the text is built, so each placeholder in the
                    ' WHERE clause finds the parameter of the same name.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dt As New clsDtShipTo
                            sdaAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' If the filters match several rows, only the first one returned
                                ' is kept, and with no ORDER BY that row is not predictable.
                                drRow = DirectCast(dt.Rows(0), clsDrShipTo)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try

        Return drRow

    End Function


    ''' <summary>
    ''' Returns first row selected.
    ''' </summary>
    ''' <param name="aspParams">Zero or more parameters used as filter. String parameters are used as placeholders
    ''' withiin a LIKE phrase; all other parameters are used in duality phrases.</param>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrShipTo
        ' Builds the same AND filter, but chooses LIKE or equality per parameter from the runtime
        ' type of its Value, not from its SqlDbType.
        Dim drRow As clsDrShipTo = Nothing

        Try
            Dim strSQL As String
            Dim aList As New List(Of String)

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], " & _
                    "[CustomerID], [HQID], [LastUpdated], [Name], [State], " & _
                    "[StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], " & _
                    "[PhoneNumber], [FaxNumber], [SyncGuid] " & _
                    "FROM [ShipTo]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Any String value takes the LIKE branch, and the caller supplies the wildcards: a
                ' value of "Spr%" for @City matches cities beginning "Spr", while a value without
                ' wildcards acts as an exact match.
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Integers, dates, Guids, and parameters whose Value is Nothing or DBNull all
                    ' take this equality branch.
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                strSQL &= " WHERE " & Strings.Join(aList.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The parameter values go to the server unchanged; LIKE pattern characters
                    ' such as '%' or '_' inside a value keep their pattern meaning.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dt As New clsDtShipTo
                            sdaAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drRow = DirectCast(dt.Rows(0), clsDrShipTo)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This message names GetDataRow even though it comes from GetDataRowLike, so logs
            ' cannot tell the two apart by message text.
            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Returns specified row.
    ''' </summary>
    ''' <param name="intID">Identifies row to retrieve.</param>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrShipTo

        ' Looks up one row by key and returns Nothing when no row has that ID.
        Dim drRow As clsDrShipTo = Nothing

        Try
            Dim strSQL As String = _
                    "SELECT [Address], [Address2], [City], [Company], [Country], " & _
                    "[CustomerID], [HQID], [LastUpdated], [Name], [State], " & _
                    "[StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], " & _
                    "[PhoneNumber], [FaxNumber], [SyncGuid] " & _
                    "FROM [ShipTo] " & _
                    "WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' AddWithValue infers the Int type from the Integer argument, so the parameter
                    ' matches the [ID] column without an explicit SqlDbType.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dt As New clsDtShipTo
                            sdaAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drRow = DirectCast(dt.Rows(0), clsDrShipTo)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try

        ' Returns the same clsDrShipTo type the Update row overloads accept, so a fetched row can
        ' be edited and passed back.
        Return drRow

    End Function

#End Region


End Class
