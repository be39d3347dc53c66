' Writes rows of the WorksheetHeader_MasterPO table (columns ID, MasterPO and SyncGuid) through
' SQL Server commands with parameters. Each insert and update comes in up to three forms. One
' opens and closes its own connection from g_strConnectionString. One runs on a connection the
' caller supplies, and for inserts one also enlists the caller's SqlTransaction. Inserts either
' let the server generate ID and read it back with SELECT @@Identity on the same connection, or
' write an explicit ID. Values come as separate arguments or from a clsDrWorksheetHeader_MasterPO
' row read by column name. Every failure other than a thread abort is rethrown as an
' ApplicationException naming the method, with the original kept as InnerException.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

Imports VB = Microsoft.VisualBasic

''' <summary>
''' Database access class for table "WorksheetHeader_MasterPO".
''' </summary>
Partial Friend NotInheritable Class clsDbWorksheetHeader_MasterPO


#Region "Insert Rows"

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table.
    ''' </summary>
    Friend Shared Function Insert(ByVal strMasterPO As String, ByVal guidSyncGuid As System.Guid) As Integer
        ' Returns the server-generated ID: the row is inserted without an ID, then @@Identity is
        ' read on the same open connection and converted to Integer.
        Try
            ' ID is left out of the column list so that the server assigns it.
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([MasterPO], [SyncGuid]) VALUES (@MasterPO, @SyncGuid)"
            ' A fresh connection is made for each call, and the Using block disposes it even when
            ' a command throws, so nothing stays open after a failure.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' No size is given, so SqlClient sizes the NVarChar from the value. A Nothing
                    ' value counts as not supplied and the server rejects the statement, so this
                    ' String argument cannot be used to write SQL NULL.
                    scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    scCommand.ExecuteNonQuery()
                End Using


                'Get the auto-increment ID value:
                Dim intID As Integer
                ' @@Identity is scoped to the session, so it must run on this same connection
                ' after the insert; on a new connection it would come back NULL.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    ' SQL Server returns @@Identity as a numeric, which arrives as Decimal and is
                    ' narrowed here by CInt. A NULL result makes CInt throw, and the general catch
                    ' below wraps that error.
                    intID = CInt(scCommand.ExecuteScalar)
                End Using

                ' Dispose at End Using would also close the connection; on the exception path only
                ' that Dispose runs.
                scConnection.Close()

                Return intID
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, so the general catch below does not turn them
            ' into ApplicationException.
            Throw
        Catch ex As Exception
            ' Callers see ApplicationException whatever the underlying cause, with the method name
            ' in the message and the original error as InnerException.
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Insert: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal strMasterPO As String, ByVal guidSyncGuid As System.Guid)
        Try
            ' The ID is chosen by the caller instead of generated; no check for an existing row is
            ' made, so any conflict is left to the table's constraints.
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([ID], [MasterPO], [SyncGuid]) VALUES (@ID, @MasterPO, @SyncGuid)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                ' SQL Server rejects explicit values in an identity column unless IDENTITY_INSERT
                ' is ON for that table. Switching it on and off within one batch keeps the setting
                ' from lingering on the session, where only one table at a time may have it ON.
                Using scCommand As New SqlCommand("SET IDENTITY_INSERT [WorksheetHeader_MasterPO] ON; " & strSQL & "; SET IDENTITY_INSERT [WorksheetHeader_MasterPO] OFF", scConnection)
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    scCommand.ExecuteNonQuery()
                End Using


                ' No identity is read back, since the caller already supplied the ID.
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Insert: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table using a DataRow.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDrWorksheetHeader_MasterPO)
        Try
            ' The row's MasterPO and SyncGuid are written, and the generated ID is stored back
            ' into the row's ID item instead of being returned.
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([MasterPO], [SyncGuid]) VALUES (@MasterPO, @SyncGuid)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' Items are passed as objects, so a DBNull.Value in the row is sent as SQL
                    ' NULL. SyncGuid must hold something SqlClient can convert to
                    ' uniqueidentifier.
                    scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = drRow("MasterPO")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    scCommand.ExecuteNonQuery()
                End Using


                'Get the auto-increment ID value:
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    ' The raw scalar is assigned without CInt, so the row receives the numeric
                    ' value exactly as SQL Server returned it.
                    drRow("ID") = scCommand.ExecuteScalar
                End Using

                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.InsertAutoKeys: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table using a DataRow.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal drRow As clsDrWorksheetHeader_MasterPO)
        Try
            ' This works like the row-based auto-key insert, except that ID is also read from the
            ' row and written explicitly.
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([ID], [MasterPO], [SyncGuid]) VALUES (@ID, @MasterPO, @SyncGuid)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                ' The same IDENTITY_INSERT bracket as in the argument-based explicit-ID insert, so
                ' the explicit value is accepted and the setting is cleared in the same batch.
                Using scCommand As New SqlCommand("SET IDENTITY_INSERT [WorksheetHeader_MasterPO] ON; " & strSQL & "; SET IDENTITY_INSERT [WorksheetHeader_MasterPO] OFF", scConnection)
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = drRow("MasterPO")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    scCommand.ExecuteNonQuery()
                End Using


                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Insert: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strMasterPO As String, ByVal guidSyncGuid As System.Guid) As Integer
        ' Uses the caller's connection, which must already be open. It is neither opened nor
        ' closed here, so the caller controls its lifetime.
        Try
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([MasterPO], [SyncGuid]) VALUES (@MasterPO, @SyncGuid)"
            ' No transaction is attached. If the connection has a pending local transaction,
            ' SqlClient refuses to run this command.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using


            'Get the auto-increment ID value:
            Dim intID As Integer
            ' The identity is read in the caller's session, the same one the insert just ran in,
            ' which is what lets @@Identity see the new value.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                intID = CInt(scCommand.ExecuteScalar)
            End Using

            Return intID
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Insert: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strMasterPO As String, ByVal guidSyncGuid As System.Guid)
        Try
            ' The batch carries no IDENTITY_INSERT toggle. If ID is an identity column, the caller
            ' must have turned IDENTITY_INSERT ON for this table on this connection beforehand.
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([ID], [MasterPO], [SyncGuid]) VALUES (@ID, @MasterPO, @SyncGuid)"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Insert: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table using a DataRow.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrWorksheetHeader_MasterPO)
        Try
            ' This is the caller-connection form of the row-based auto-key insert; the generated
            ' ID is written back to the row.
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([MasterPO], [SyncGuid]) VALUES (@MasterPO, @SyncGuid)"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = drRow("MasterPO")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using


            'Get the auto-increment ID value:
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                ' The scalar is assigned without conversion, the same as in the self-connected
                ' form.
                drRow("ID") = scCommand.ExecuteScalar
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.InsertAutoKeys: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table using a DataRow.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrWorksheetHeader_MasterPO)
        Try
            ' As with the argument-based explicit-ID form on a caller connection, IDENTITY_INSERT
            ' is not set here.
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([ID], [MasterPO], [SyncGuid]) VALUES (@ID, @MasterPO, @SyncGuid)"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = drRow("MasterPO")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Insert: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strMasterPO As String, ByVal guidSyncGuid As System.Guid) As Integer
        ' Both the insert and the identity read are enlisted in stTransaction, which must belong
        ' to scConnection.
        Try
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([MasterPO], [SyncGuid]) VALUES (@MasterPO, @SyncGuid)"
            ' The transaction must be passed: on a connection with a pending local transaction,
            ' SqlClient throws for any command created without it.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using


            'Get the auto-increment ID value:
            Dim intID As Integer
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' If the caller later rolls back, the returned ID no longer names a row. SQL
                ' Server does not give identity values back on rollback, so the next insert gets a
                ' higher number.
                intID = CInt(scCommand.ExecuteScalar)
            End Using

            Return intID
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Insert: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strMasterPO As String, ByVal guidSyncGuid As System.Guid)
        Try
            ' This inserts an explicit ID inside the caller's transaction; as in the other
            ' caller-connection explicit-ID forms, IDENTITY_INSERT is left to the caller.
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([ID], [MasterPO], [SyncGuid]) VALUES (@ID, @MasterPO, @SyncGuid)"
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Insert: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table using a DataRow.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrWorksheetHeader_MasterPO)
        Try
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([MasterPO], [SyncGuid]) VALUES (@MasterPO, @SyncGuid)"
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = drRow("MasterPO")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using


            'Get the auto-increment ID value:
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The ID written into the row refers to a lasting record only once the caller
                ' commits stTransaction.
                drRow("ID") = scCommand.ExecuteScalar
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.InsertAutoKeys: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a record into the "WorksheetHeader_MasterPO" table using a DataRow.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrWorksheetHeader_MasterPO)
        Try
            ' This row-based explicit-ID insert runs in the caller's transaction, and ID, MasterPO
            ' and SyncGuid all come from the row.
            Const strSQL As String = "INSERT INTO [WorksheetHeader_MasterPO] ([ID], [MasterPO], [SyncGuid]) VALUES (@ID, @MasterPO, @SyncGuid)"
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = drRow("MasterPO")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Insert: Error inserting record to table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "Update Rows"

    ''' <summary>
    ''' Updates records in the "WorksheetHeader_MasterPO" table.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal strMasterPO As String, ByVal guidSyncGuid As System.Guid)
        Try
            ' Overwrites both data columns of the row whose ID matches. The affected-row count is
            ' discarded, so an ID with no matching row updates nothing and raises no error.
            Const strSQL As String = "UPDATE [WorksheetHeader_MasterPO] SET [MasterPO] = @MasterPO, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    scCommand.ExecuteNonQuery()
                End Using


                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Update: Error updating record in table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates records in the "WorksheetHeader_MasterPO" table using a DataRow.
    ''' </summary>
    Friend Shared Sub Update(ByVal drRow As clsDrWorksheetHeader_MasterPO)
        Try
            ' This is the same full-row update, keyed by the row's ID item.
            Const strSQL As String = "UPDATE [WorksheetHeader_MasterPO] SET [MasterPO] = @MasterPO, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The row's ID only locates the record; this statement never changes it.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = drRow("MasterPO")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    scCommand.ExecuteNonQuery()
                End Using


                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Update: Error updating record in table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates records in the "WorksheetHeader_MasterPO" table.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Try
            ' This is a partial update: only the columns named by the given parameters are set,
            ' and the rest keep their values.
            Dim strColumnValuePairs As New List(Of String)
            For Each sp As SqlParameter In aspParams
                ' The leading '@' is required because the column name is derived from the
                ' parameter name, and the same name is reused as the placeholder in the SQL text.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' For example, a parameter named "@MasterPO" yields "[MasterPO] = @MasterPO".
                ' TrimStart removes every leading '@', so "@@MasterPO" would also target
                ' [MasterPO] while keeping "@@MasterPO" as its placeholder.
                strColumnValuePairs.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            ' With "@MasterPO" and "@SyncGuid", the text becomes "UPDATE
            ' [WorksheetHeader_MasterPO] SET [MasterPO] = @MasterPO, [SyncGuid] = @SyncGuid WHERE
            ' [ID] = @ID". With no parameters the SET list is empty, the statement is invalid, and
            ' the server's error is wrapped below.
            Dim strSQL As String = "UPDATE [WorksheetHeader_MasterPO] SET " & String.Join(", ", strColumnValuePairs.ToArray()) & " WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' @ID is always added here, so the caller must not also pass a parameter named
                    ' "@ID", or the command would carry it twice.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects join this command's collection. SqlClient
                    ' refuses a parameter already held by another command's collection, so build
                    ' new ones for each call.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using


                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Update: Error updating record in table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates records in the "WorksheetHeader_MasterPO" table.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strMasterPO As String, ByVal guidSyncGuid As System.Guid)
        Try
            ' This is the caller-connection form of the full update; the connection must be open
            ' and stays open afterwards.
            Const strSQL As String = "UPDATE [WorksheetHeader_MasterPO] SET [MasterPO] = @MasterPO, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Update: Error updating record in table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates records in the "WorksheetHeader_MasterPO" table using a DataRow.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal drRow As clsDrWorksheetHeader_MasterPO)
        Try
            ' This is the row-based full update on the caller's connection, keyed by the row's ID
            ' item.
            Const strSQL As String = "UPDATE [WorksheetHeader_MasterPO] SET [MasterPO] = @MasterPO, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = drRow("MasterPO")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Update: Error updating record in table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates records in the "WorksheetHeader_MasterPO" table.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Try
            ' This is the caller-connection form of the partial update; the SQL text and the rules
            ' on parameter names match the self-connected one.
            Dim strColumnValuePairs As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                strColumnValuePairs.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            ' The same SET-list construction applies here, so an empty parameter list again
            ' produces invalid SQL that fails at execution.
            Dim strSQL As String = "UPDATE [WorksheetHeader_MasterPO] SET " & String.Join(", ", strColumnValuePairs.ToArray()) & " WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The same ownership rule for passed parameters applies as in the self-connected
                ' partial update.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrap also catches the ApplicationException raised above for a name without '@',
            ' so that message arrives nested inside this one.
            Throw New ApplicationException("clsDbWorksheetHeader_MasterPO.Update: Error updating record in table ""WorksheetHeader_MasterPO"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
