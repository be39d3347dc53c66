' Reads, lists and deletes rows of the Supplier table through ADO.NET, and defines clsDtSupplier,
' a typed DataTable over the same 38 columns the Fill query selects. The Delete overloads differ
' in who owns the connection. Those without a connection argument open and close their own from
' g_strConnectionString. Those given a connection, and optionally a transaction, expect it to be
' open already and leave it open and uncommitted. Every method turns a failure into an
' ApplicationException prefixed with its own name, with the original kept as InnerException. The
' typed table reaches its columns through fields that InitVars binds by name, so each path that
' creates or restores the table must rebind them.
Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Partial Friend NotInheritable Class clsDbSupplier

    'Fill Data
    Friend Overloads Shared Sub Fill(ByVal dsDataSet As DataSet, _
                           ByVal scConnection As SqlConnection, _
                           ByVal stTransaction As SqlTransaction, _
                           ByVal intID As Integer)

        ' Anything except a thread abort is rethrown as one ApplicationException type, so callers
        ' need only one catch to handle any database error from this method.
        Try
            Dim strSQL As String

            ' The columns are listed explicitly, in the same order as clsDtSupplier's fields and
            ' AddSupplierRow's value array, so filled rows line up with the typed table; adding a
            ' column means changing all three places in step.
            strSQL _
            = "SELECT " _
            & "[Country], " _
            & "[HQID], " _
            & "[LastUpdated], " _
            & "[State], " _
            & "[ID], " _
            & "[SupplierName], " _
            & "[ContactName], " _
            & "[Address1], " _
            & "[Address2], " _
            & "[City], " _
            & "[Zip], " _
            & "[EmailAddress], " _
            & "[WebPageAddress], " _
            & "[Code], " _
            & "[DBTimeStamp], " _
            & "[AccountNumber], " _
            & "[TaxNumber], " _
            & "[CurrencyID], " _
            & "[PhoneNumber], " _
            & "[FaxNumber], " _
            & "[CustomText1], " _
            & "[CustomText2], " _
            & "[CustomText3], " _
            & "[CustomText4], " _
            & "[CustomText5], " _
            & "[CustomNumber1], " _
            & "[CustomNumber2], " _
            & "[CustomNumber3], " _
            & "[CustomNumber4], " _
            & "[CustomNumber5], " _
            & "[CustomDate1], " _
            & "[CustomDate2], " _
            & "[CustomDate3], " _
            & "[CustomDate4], " _
            & "[CustomDate5], " _
            & "[Notes], " _
            & "[Terms], " _
            & "[SyncGuid] " _
            & "FROM [Supplier] WHERE [ID] = @ID"

            ' The command is enlisted in the caller's transaction, so the read sees that
            ' transaction's uncommitted changes; this method neither opens, commits nor closes
            ' anything it was given.
            Using Command As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                ' AddWithValue infers an Int parameter from the Integer argument, and the ID is
                ' never concatenated into the SQL text.
                Command.Parameters.AddWithValue("@ID", intID)

                Using objDataAdapter As SqlDataAdapter = New SqlDataAdapter(Command)
                    ' Rows go into the DataSet table named "Supplier"; if that table already
                    ' exists, rows are appended, or refreshed by primary key when it has one; an
                    ' ID with no match simply adds no rows.
                    objDataAdapter.Fill(dsDataSet, "Supplier")
                End Using        ' objDataAdapter

            End Using    ' Command

        Catch ex As System.Threading.ThreadAbortException
            ' The abort is rethrown as it is, so it is not disguised as an ApplicationException.
            Throw
        Catch ex As Exception
            ' For example, a timeout becomes "clsDbSupplier.Fill: Error retrieving data from table
            ' "Supplier": " followed by the timeout message, with the original exception kept as
            ' InnerException.
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " _
                + ex.Message, ex)
        End Try

    End Sub

    'Delete Data
    Friend Shared Sub Delete(ByVal intID As Integer)

        Try
            Dim strSQL As String

            strSQL _
            = "DELETE FROM [Supplier] WHERE [ID] = @ID"

            ' A private connection with no transaction, so the delete takes effect on its own and
            ' cannot be rolled back together with other work.
            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)
                scConnection.Open()        ' SqlConnection

                Using Command As SqlCommand = New SqlCommand(strSQL, scConnection)

                    Command.Parameters.AddWithValue("@ID", intID)
                    ' The affected-row count is discarded, so deleting an ID that does not exist
                    ' completes without error.
                    Command.ExecuteNonQuery()

                End Using        ' Command

                ' Explicit close; disposing the connection at End Using would also close it.
                scConnection.Close()        ' SqlConnection

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.Delete: Error deleting data from table ""Supplier"": " _
                + ex.Message, ex)
        End Try

    End Sub

    'Delete Data
    Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSQL As String
            ' Collects one "[column] = @name" condition per parameter; the conditions are joined
            ' with AND.
            Dim sbWhereClause As New Generic.List(Of String)
            Dim spParam As SqlParameter

            strSQL _
            = "DELETE FROM [Supplier]"

            Using scConnection As New SqlConnection(g_strConnectionString)
                ' The connection is opened before the parameter names are checked, so a badly
                ' named parameter still costs one connection open.
                scConnection.Open()

                For Each spParam In aspParams
                    ' Each parameter name has two uses: as the placeholder, and, once "@" is
                    ' trimmed, as the column name. A name must therefore start with "@" and match
                    ' a Supplier column exactly.
                    If Not (spParam.ParameterName.StartsWith("@")) Then
                        ' This is thrown inside the Try, so the caller receives it wrapped as
                        ' "clsDbSupplier.Delete: Error deleting data from table "Supplier":
                        ' Parameter name missing leading '@'. ..."
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                    End If
                    ' Example: a parameter named "@City" produces "[City] = @City". A parameter
                    ' whose value is DBNull matches no rows under default ANSI null handling,
                    ' because "=" against NULL is never true.
                    sbWhereClause.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                Next

                ' With "@City" and "@Zip" the text becomes "DELETE FROM [Supplier] WHERE [City] =
                ' @City AND [Zip] = @Zip". With no parameters there is no WHERE clause, and every
                ' row in the table is deleted.
                If sbWhereClause.Count > 0 Then
                    strSQL += " WHERE " + Join(sbWhereClause.ToArray, " AND ")
                End If

                Using Command As New SqlCommand(strSQL, scConnection)
                    ' The caller's own SqlParameter objects are attached to this command. A
                    ' SqlParameter can belong to only one parameter collection at a time, so the
                    ' same instances cannot be added to another command while still attached here.
                    Command.Parameters.AddRange(aspParams)
                    Command.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.Delete: Error deleting data from table ""Supplier"": " _
                + ex.Message, ex)
        End Try

    End Sub

    'Delete
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

        ' The connection must already be open. No transaction is set, so if the connection has an
        ' active local transaction, SqlClient refuses to run the command; use the transaction
        ' overload in that case.
        Try
            Dim strSQL As String

            strSQL _
            = "DELETE FROM [Supplier] WHERE [ID] = @ID"

            Using Command As SqlCommand = New SqlCommand(strSQL, scConnection)

                Command.Parameters.AddWithValue("@ID", intID)
                ' The affected-row count is discarded; a missing ID is not an error.
                Command.ExecuteNonQuery()

            End Using    ' Command

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.Delete: Error deleting data from table ""Supplier"": " _
                + ex.Message, ex)
        End Try

    End Sub

    'Delete
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, _
                             ByVal ParamArray aspParams() As SqlParameter)

        ' Same filter building as the self-connecting ParamArray overload, but the names are
        ' checked before any command touches the caller's connection, which must already be open.
        Try
            Dim strSQL As String
            Dim sbWhereClause As New Generic.List(Of String)
            Dim spParam As SqlParameter

            strSQL _
            = "DELETE FROM [Supplier]"

            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                ' The "[City] = @City" conditions are built here exactly as in the other
                ' ParamArray overloads; the "@" prefix rule and the no-parameters-means-all-rows
                ' rule apply the same way.
                sbWhereClause.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next

            If sbWhereClause.Count > 0 Then
                strSQL += " WHERE " + Join(sbWhereClause.ToArray, " AND ")
            End If

            Using Command As New SqlCommand(strSQL, scConnection)
                Command.Parameters.AddRange(aspParams)
                ' Runs outside any transaction, so the delete takes effect at once on the caller's
                ' connection.
                Command.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.Delete: Error deleting data from table ""Supplier"": " _
                + ex.Message, ex)
        End Try

    End Sub

    'Delete
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

        ' The delete takes part in the caller's transaction and is undone if the caller rolls
        ' back; the caller also owns the commit and the connection's lifetime.
        Try
            Dim strSQL As String

            strSQL _
            = "DELETE FROM [Supplier] WHERE [ID] = @ID"

            ' Passing stTransaction is required whenever the connection has an active transaction;
            ' without it, SqlClient refuses to execute.
            Using Command As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                Command.Parameters.AddWithValue("@ID", intID)
                Command.ExecuteNonQuery()

            End Using    ' Command

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.Delete: Error deleting data from table ""Supplier"": " _
                + ex.Message, ex)
        End Try

    End Sub

    'Delete
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                             ByVal ParamArray aspParams() As SqlParameter)

        ' The most general overload: an AND filter built from parameter names, run inside the
        ' caller's transaction. No parameters still means deleting the whole table, though a
        ' rollback by the caller would undo it.
        Try
            Dim strSQL As String
            Dim sbWhereClause As New Generic.List(Of String)
            Dim spParam As SqlParameter

            strSQL _
            = "DELETE FROM [Supplier]"

            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                sbWhereClause.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next

            If sbWhereClause.Count > 0 Then
                strSQL += " WHERE " + Join(sbWhereClause.ToArray, " AND ")
            End If

            ' The command joins the caller's transaction; the caller's parameter objects become
            ' attached to this command.
            Using Command As New SqlCommand(strSQL, scConnection, stTransaction)
                Command.Parameters.AddRange(aspParams)
                Command.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.Delete: Error deleting data from table ""Supplier"": " _
                + ex.Message, ex)
        End Try

    End Sub

    'About: Select "ID", "SupplierName" only
    Friend Shared Function GetSupplierList() As DataTable

        ' Returns an untyped two-column DataTable (ID, SupplierName) rather than a clsDtSupplier,
        ' which suits lookups such as pick lists.
        Try
            Dim strSQL As String

            strSQL _
            = "SELECT [ID], [SupplierName] FROM [Supplier]"

            ' Rows come back sorted by name; suppliers with identical names have no guaranteed
            ' relative order.
            strSQL += " ORDER BY [SupplierName]"

            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using Command As SqlCommand = New SqlCommand(strSQL, scConnection)

                    Using objDataAdapter As SqlDataAdapter = New SqlDataAdapter(Command)
                        ' Assigning to the function name sets the return value. The DataTable
                        ' holds no connection, so it stays usable after the adapter, the command
                        ' and the connection are disposed.
                        GetSupplierList = New DataTable("Supplier")
                        objDataAdapter.Fill(GetSupplierList)
                    End Using        ' objDataAdapter

                End Using    ' Command

                scConnection.Close()

            End Using

        Catch ex As Exception
            ' There is no separate ThreadAbortException clause here; any other failure is wrapped
            ' with this method's name, like the rest of the file.
            Throw New ApplicationException("clsDbSupplier.GetSupplierList: Error retrieving data from table ""Supplier"": " _
                + ex.Message, ex)
        End Try

    End Function

    'Typed data table
    Partial Friend Class clsDtSupplier

        Inherits TypedTableBase(Of clsDrSupplier)

        ''' <summary>
        ''' These fields cache the table's DataColumn objects so the typed accessors avoid lookups
        ''' by name. They are set by InitVars, and each stays Nothing until it is bound.
        ''' </summary>
        Private m_dcCountry As DataColumn
        Private m_dcHQID As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcState As DataColumn
        Private m_dcID As DataColumn
        Private m_dcSupplierName As DataColumn
        Private m_dcContactName As DataColumn
        Private m_dcAddress1 As DataColumn
        Private m_dcAddress2 As DataColumn
        Private m_dcCity As DataColumn
        Private m_dcZip As DataColumn
        Private m_dcEmailAddress As DataColumn
        Private m_dcWebPageAddress As DataColumn
        Private m_dcCode As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcAccountNumber As DataColumn
        Private m_dcTaxNumber As DataColumn
        Private m_dcCurrencyID As DataColumn
        Private m_dcPhoneNumber As DataColumn
        Private m_dcFaxNumber As DataColumn
        Private m_dcCustomText1 As DataColumn
        Private m_dcCustomText2 As DataColumn
        Private m_dcCustomText3 As DataColumn
        Private m_dcCustomText4 As DataColumn
        Private m_dcCustomText5 As DataColumn
        Private m_dcCustomNumber1 As DataColumn
        Private m_dcCustomNumber2 As DataColumn
        Private m_dcCustomNumber3 As DataColumn
        Private m_dcCustomNumber4 As DataColumn
        Private m_dcCustomNumber5 As DataColumn
        Private m_dcCustomDate1 As DataColumn
        Private m_dcCustomDate2 As DataColumn
        Private m_dcCustomDate3 As DataColumn
        Private m_dcCustomDate4 As DataColumn
        Private m_dcCustomDate5 As DataColumn
        Private m_dcNotes As DataColumn
        Private m_dcTerms As DataColumn
        Private m_dcSyncGuid As DataColumn

        ''' <summary>
        ''' Names the table "Supplier"; BeginInit and EndInit bracket InitClass so that the column
        ''' setup is treated as a single initialisation.
        ''' </summary>
        Public Sub New()

            MyBase.New()
            Me.TableName = "Supplier"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()

        End Sub

        ''' <summary>
        ''' Copies only table-level settings from an existing table, not its columns or rows.
        ''' CaseSensitive, Locale and Namespace are copied only when they differ from the source's
        ''' DataSet. table.DataSet is read without a check, so the source table must belong to a
        ''' DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)

            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by culture name, so two different CultureInfo objects with the
            ' same name count as equal.
            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity

        End Sub

        ''' <summary>
        ''' Deserialisation rebuilds the columns in the base constructor; InitVars then rebinds the
        ''' cached fields to those restored columns by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

            MyBase.New(info, context)
            Me.InitVars()

        End Sub

        ''' <summary>
        ''' Each Column property returns the field bound by InitVars, and returns Nothing if no
        ''' column of that name existed when binding ran.
        ''' </summary>
        Public ReadOnly Property CountryColumn() As DataColumn
            Get
                Return m_dcCountry
            End Get
        End Property

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return m_dcHQID
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property StateColumn() As DataColumn
            Get
                Return m_dcState
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property SupplierNameColumn() As DataColumn
            Get
                Return m_dcSupplierName
            End Get
        End Property

        Public ReadOnly Property ContactNameColumn() As DataColumn
            Get
                Return m_dcContactName
            End Get
        End Property

        Public ReadOnly Property Address1Column() As DataColumn
            Get
                Return m_dcAddress1
            End Get
        End Property

        Public ReadOnly Property Address2Column() As DataColumn
            Get
                Return m_dcAddress2
            End Get
        End Property

        Public ReadOnly Property CityColumn() As DataColumn
            Get
                Return m_dcCity
            End Get
        End Property

        Public ReadOnly Property ZipColumn() As DataColumn
            Get
                Return m_dcZip
            End Get
        End Property

        Public ReadOnly Property EmailAddressColumn() As DataColumn
            Get
                Return m_dcEmailAddress
            End Get
        End Property

        Public ReadOnly Property WebPageAddressColumn() As DataColumn
            Get
                Return m_dcWebPageAddress
            End Get
        End Property

        Public ReadOnly Property CodeColumn() As DataColumn
            Get
                Return m_dcCode
            End Get
        End Property

        ''' <summary>
        ''' DBTimeStamp has no argument in the value-based AddSupplierRow; it is left at its default
        ''' there.
        ''' </summary>
        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property AccountNumberColumn() As DataColumn
            Get
                Return m_dcAccountNumber
            End Get
        End Property

        Public ReadOnly Property TaxNumberColumn() As DataColumn
            Get
                Return m_dcTaxNumber
            End Get
        End Property

        Public ReadOnly Property CurrencyIDColumn() As DataColumn
            Get
                Return m_dcCurrencyID
            End Get
        End Property

        Public ReadOnly Property PhoneNumberColumn() As DataColumn
            Get
                Return m_dcPhoneNumber
            End Get
        End Property

        Public ReadOnly Property FaxNumberColumn() As DataColumn
            Get
                Return m_dcFaxNumber
            End Get
        End Property

        Public ReadOnly Property CustomText1Column() As DataColumn
            Get
                Return m_dcCustomText1
            End Get
        End Property

        Public ReadOnly Property CustomText2Column() As DataColumn
            Get
                Return m_dcCustomText2
            End Get
        End Property

        Public ReadOnly Property CustomText3Column() As DataColumn
            Get
                Return m_dcCustomText3
            End Get
        End Property

        Public ReadOnly Property CustomText4Column() As DataColumn
            Get
                Return m_dcCustomText4
            End Get
        End Property

        Public ReadOnly Property CustomText5Column() As DataColumn
            Get
                Return m_dcCustomText5
            End Get
        End Property

        Public ReadOnly Property CustomNumber1Column() As DataColumn
            Get
                Return m_dcCustomNumber1
            End Get
        End Property

        Public ReadOnly Property CustomNumber2Column() As DataColumn
            Get
                Return m_dcCustomNumber2
            End Get
        End Property

        Public ReadOnly Property CustomNumber3Column() As DataColumn
            Get
                Return m_dcCustomNumber3
            End Get
        End Property

        Public ReadOnly Property CustomNumber4Column() As DataColumn
            Get
                Return m_dcCustomNumber4
            End Get
        End Property

        Public ReadOnly Property CustomNumber5Column() As DataColumn
            Get
                Return m_dcCustomNumber5
            End Get
        End Property

        Public ReadOnly Property CustomDate1Column() As DataColumn
            Get
                Return m_dcCustomDate1
            End Get
        End Property

        Public ReadOnly Property CustomDate2Column() As DataColumn
            Get
                Return m_dcCustomDate2
            End Get
        End Property

        Public ReadOnly Property CustomDate3Column() As DataColumn
            Get
                Return m_dcCustomDate3
            End Get
        End Property

        Public ReadOnly Property CustomDate4Column() As DataColumn
            Get
                Return m_dcCustomDate4
            End Get
        End Property

        Public ReadOnly Property CustomDate5Column() As DataColumn
            Get
                Return m_dcCustomDate5
            End Get
        End Property

        Public ReadOnly Property NotesColumn() As DataColumn
            Get
                Return m_dcNotes
            End Get
        End Property

        Public ReadOnly Property TermsColumn() As DataColumn
            Get
                Return m_dcTerms
            End Get
        End Property

        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return m_dcSyncGuid
            End Get
        End Property

        ''' <summary>
        ''' Rows.Count includes rows marked Deleted until AcceptChanges removes them, so this can
        ''' exceed the number of live rows.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Out-of-range indexes throw IndexOutOfRangeException; the CType fails with
        ''' InvalidCastException if the stored row is not a clsDrSupplier.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrSupplier
            Get
                Return CType(Me.Rows(index), clsDrSupplier)
            End Get
        End Property

        Public Event SupplierRowChanging As SupplierRowChangeEventHandler

        Public Event SupplierRowChanged As SupplierRowChangeEventHandler

        Public Event SupplierRowDeleting As SupplierRowChangeEventHandler

        Public Event SupplierRowDeleted As SupplierRowChangeEventHandler

        Public Overloads Sub AddSupplierRow(ByVal row As clsDrSupplier)
            ' The row must come from this table's NewRow and not already be added; a row belonging
            ' to another table is rejected by Rows.Add.
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function AddSupplierRow( _
                                    ByVal Country As String, _
                                    ByVal HQID As Integer, _
                                    ByVal LastUpdated As Date, _
                                    ByVal State As String, _
                                    ByVal ID As Integer, _
                                    ByVal SupplierName As String, _
                                    ByVal ContactName As String, _
                                    ByVal Address1 As String, _
                                    ByVal Address2 As String, _
                                    ByVal City As String, _
                                    ByVal Zip As String, _
                                    ByVal EmailAddress As String, _
                                    ByVal WebPageAddress As String, _
                                    ByVal Code As String, _
                                    ByVal AccountNumber As String, _
                                    ByVal TaxNumber As String, _
                                    ByVal CurrencyID As Integer, _
                                    ByVal PhoneNumber As String, _
                                    ByVal FaxNumber As String, _
                                    ByVal CustomText1 As String, _
                                    ByVal CustomText2 As String, _
                                    ByVal CustomText3 As String, _
                                    ByVal CustomText4 As String, _
                                    ByVal CustomText5 As String, _
                                    ByVal CustomNumber1 As Double, _
                                    ByVal CustomNumber2 As Double, _
                                    ByVal CustomNumber3 As Double, _
                                    ByVal CustomNumber4 As Double, _
                                    ByVal CustomNumber5 As Double, _
                                    ByVal CustomDate1 As Date, _
                                    ByVal CustomDate2 As Date, _
                                    ByVal CustomDate3 As Date, _
                                    ByVal CustomDate4 As Date, _
                                    ByVal CustomDate5 As Date, _
                                    ByVal Notes As String, _
                                    ByVal Terms As String, _
                                    ByVal SyncGuid As Guid _
                                  ) As clsDrSupplier

            ' NewRow returns a detached row with this table's schema; the cast assumes this table
            ' creates clsDrSupplier rows.
            Dim drRow As clsDrSupplier = CType(MyBase.NewRow(), clsDrSupplier)
            ' Values are matched to columns by position, so the array order must equal the table's
            ' column order. For example, Country is index 0, ID index 4, and index 14 is the
            ' DBTimeStamp slot, filled with Nothing.
            Dim objValues() As Object = New Object() {Country, HQID, LastUpdated, State, ID, SupplierName, _
                                                      ContactName, Address1, Address2, City, Zip, EmailAddress, _
                                                      WebPageAddress, Code, Nothing, AccountNumber, TaxNumber, CurrencyID, PhoneNumber, _
                                                      FaxNumber, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, _
                                                      CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomDate1, _
                                                      CustomDate2, CustomDate3, CustomDate4, CustomDate5, Notes, Terms, _
                                                      SyncGuid _
                                                     }

            ' Assigning ItemArray converts each value to its column's type; a Nothing entry leaves
            ' that column at its default, and a value that cannot be converted throws here.
            drRow.ItemArray = objValues
            ' Adding raises the table's row-change events and enforces its constraints; if ID has
            ' a unique constraint, a duplicate ID throws here and the row is not added.
            Me.Rows.Add(drRow)
            Return drRow

        End Function

        ''' <summary>
        ''' The base Clone copies the schema but no rows; InitVars then rebinds the clone's fields
        ''' so its accessors return the clone's columns rather than the original's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable

            Dim cln As clsDtSupplier = CType(MyBase.Clone(), clsDtSupplier)
            cln.InitVars()
            Return cln

        End Function

        ''' <summary>
        ''' The base Clone and Copy call this override to create the new table, so they produce a
        ''' clsDtSupplier and the CType on the base Clone result succeeds.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable

            Return New clsDtSupplier()

        End Function

        ''' <summary>
        ''' Binds each field by column name. The names must match the columns the Fill query
        ''' selects; a column that is absent leaves its field Nothing, without raising an error.
        ''' </summary>
        Friend Sub InitVars()

            Me.m_dcCountry = MyBase.Columns("Country")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcState = MyBase.Columns("State")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcSupplierName = MyBase.Columns("SupplierName")
            Me.m_dcContactName = MyBase.Columns("ContactName")
            Me.m_dcAddress1 = MyBase.Columns("Address1")
            Me.m_dcAddress2 = MyBase.Columns("Address2")
            Me.m_dcCity = MyBase.Columns("City")
            Me.m_dcZip = MyBase.Columns("Zip")
            Me.m_dcEmailAddress = MyBase.Columns("EmailAddress")
            Me.m_dcWebPageAddress = MyBase.Columns("WebPageAddress")
            Me.m_dcCode = MyBase.Columns("Code")
            ' DBTimeStamp is bound like the others, even though AddSupplierRow never supplies a
            ' value for it.
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcAccountNumber = MyBase.Columns("AccountNumber")
            Me.m_dcTaxNumber = MyBase.Columns("TaxNumber")
            Me.m_dcCurrencyID = MyBase.Columns("CurrencyID")
            Me.m_dcPhoneNumber = MyBase.Columns("PhoneNumber")
            Me.m_dcFaxNumber = MyBase.Columns("FaxNumber")
            Me.m_dcCustomText1 = MyBase.Columns("CustomText1")
            Me.m_dcCustomText2 = MyBase.Columns("CustomText2")
            Me.m_dcCustomText3 = MyBase.Columns("CustomText3")
            Me.m_dcCustomText4 = MyBase.Columns("CustomText4")
            Me.m_dcCustomText5 = MyBase.Columns("CustomText5")
            Me.m_dcCustomNumber1 = MyBase.Columns("CustomNumber1")
            Me.m_dcCustomNumber2 = MyBase.Columns("CustomNumber2")
            Me.m_dcCustomNumber3 = MyBase.Columns("CustomNumber3")
            Me.m_dcCustomNumber4 = MyBase.Columns("CustomNumber4")
            Me.m_dcCustomNumber5 = MyBase.Columns("CustomNumber5")
            Me.m_dcCustomDate1 = MyBase.Columns("CustomDate1")
            Me.m_dcCustomDate2 = MyBase.Columns("CustomDate2")
            Me.m_dcCustomDate3 = MyBase.Columns("CustomDate3")
            Me.m_dcCustomDate4 = MyBase.Columns("CustomDate4")
            Me.m_dcCustomDate5 = MyBase.Columns("CustomDate5")
            Me.m_dcNotes = MyBase.Columns("Notes")
            Me.m_dcTerms = MyBase.Columns("Terms")
            ' SyncGuid is the last column bound, matching its last position in the SELECT list and
            ' in AddSupplierRow's value array.
            Me.m_dcSyncGuid = MyBase.Columns("SyncGuid")

        End Sub

    End Class    ' clsDtSupplier


End Class
