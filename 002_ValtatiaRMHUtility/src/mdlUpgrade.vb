' Brings a SQL Server database up to a declared schema and data state by applying an ordered list
' of version steps. DoUpgradeDatabase reads the stored version with caller-supplied SQL. It then
' walks the declared versions from lowest to highest, applies each one newer than the stored
' version, and records that version straight after. A version holds table entries and procedure
' entries. A table entry creates the table from its field entries, or adds and alters single
' columns after comparing them with the live column description, and then applies its record
' entries. Procedure entries run a caller delegate on the same open connection; only the version
' write runs inside a transaction.
Imports System.Data.SqlClient

Public Module mdlUpgrade
    Public Sub DoUpgradeDatabase(ByVal strConnectionString As String, ByVal udDatabase As UpgradeDatabase)
        ' Connect to database
        Using cnDatabase As New SqlConnection(strConnectionString)
            cnDatabase.Open()

            ' Get database version
            Dim vDatabaseVersion As Version
            Try
                vDatabaseVersion = GetDatabaseVersion(cnDatabase, udDatabase)
            Catch ex As Exception
                ' Version table probably doesn't exist so original version is assumed
                vDatabaseVersion = New Version(0, 0, 0, 0)
            End Try

            ' Perform upgrades
            For Each uvVersion As UpgradeVersion In From item In udDatabase.Versions Order By item.Version
                ' Strictly greater, so a version equal to the stored one is skipped. For example,
                ' stored 1.2 with declared 2.0, 1.0, 1.3 and 1.2 applies only 1.3, then 2.0. A
                ' duplicate version number is applied once, because the local version is advanced
                ' before the duplicate is reached.
                If uvVersion.Version > vDatabaseVersion Then
                    ApplyUpgradeUpgrade(cnDatabase, uvVersion)
                    vDatabaseVersion = uvVersion.Version
                    ' Recorded after each version rather than once at the end. If a later version
                    ' throws, the earlier ones stay recorded and a rerun resumes after them.
                    SetDatabaseVersion(cnDatabase, udDatabase, vDatabaseVersion)
                End If
            Next

            ' Using would also close the connection; the explicit call only makes the normal path
            ' visible.
            cnDatabase.Close()
        End Using
    End Sub

    ''' <summary>
    ''' ExecuteScalar returns the first column of the first row. It returns Nothing when there are
    ''' no rows and DBNull when the value is NULL, and both mean 0.0.0.0.
    ''' </summary>
    Private Function GetDatabaseVersion(ByVal scConnection As SqlConnection, ByVal udDatabase As UpgradeDatabase) As Version
        Using scCommand As New SqlCommand(udDatabase.SelectVersionSql, scConnection)
            Dim oVersion As Object = scCommand.ExecuteScalar()
            If oVersion Is Nothing OrElse TypeOf oVersion Is DBNull Then Return New Version(0, 0, 0, 0)
            ' The value must be a string of two to four dot-separated numbers; "1" or a non-string
            ' column throws here, which the caller turns into 0.0.0.0.
            Return New Version(CType(oVersion, String))
        End Using
    End Function

    Private Sub SetDatabaseVersion(ByVal scConnection As SqlConnection, ByVal udDatabase As UpgradeDatabase, ByVal vVersion As Version)
        Dim N As Integer

        ' Wrap version updating in a transaction (so it can be rolled back if necessary)
        Using scTransaction As SqlTransaction = scConnection.BeginTransaction()
            ' Attempt an update query first
            Using scCommand As New SqlCommand(udDatabase.UpdateVersionSql, scConnection, scTransaction)
                ' Version.ToString writes only the parts that were given, so "1.2" is stored as
                ' "1.2" and parses back to the same value.
                scCommand.Parameters.AddWithValue("@Value", vVersion.ToString)
                ' The insert below runs only when exactly 0 is reported; any other count,
                ' including -1, skips it.
                N = scCommand.ExecuteNonQuery()
            End Using

            ' If update failed, assume that no record exists and try inserting a new one
            If N = 0 Then
                Using scCommand As New SqlCommand(udDatabase.InsertVersionSql, scConnection, scTransaction)
                    scCommand.Parameters.AddWithValue("@Value", vVersion.ToString)
                    N = scCommand.ExecuteNonQuery()
                End Using
            End If

            ' If either command throws, the Using disposes the transaction without a commit, and
            ' the version change is rolled back.
            scTransaction.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' The table list is read once, before any entry of this version runs. Every entry in the
    ''' version is therefore judged against the schema as it stood when the version began.
    ''' </summary>
    Private Sub ApplyUpgradeUpgrade(ByVal scConnection As SqlConnection, ByVal uvVersion As UpgradeVersion)
        Dim lstTables As List(Of String) = GetListOfTables(scConnection)

        ' Entries run in declaration order; subtypes other than UpgradeTable and UpgradeProc are
        ' passed over.
        For Each ueVersion As UpgradeEntryVersion In uvVersion.Upgrades
            If TypeOf ueVersion Is UpgradeTable Then
                Dim utTable As UpgradeTable = DirectCast(ueVersion, UpgradeTable)

                ' The match ignores case and schema, because the list holds bare names.
                If lstTables.Contains(utTable.TableName, StringComparer.OrdinalIgnoreCase) Then
                    ' Table already exists; conduct only simple upgrades on it
                    Dim dtTableDescription As DataTable = GetTableDescription(scConnection, utTable.TableName)

                    For Each ueTable As UpgradeEntryTable In utTable.Upgrades
                        If TypeOf ueTable Is UpgradeField Then
                            Dim ufField As UpgradeField = DirectCast(ueTable, UpgradeField)
                            ' A DataTable filter; string comparison in it is case-insensitive
                            ' unless the table's CaseSensitive flag is set.
                            Dim drRows() As DataRow = dtTableDescription.Select("name = '" & ufField.FieldName & "'")

                            ' Select returns an empty array rather than Nothing when no column
                            ' matches, so the length test decides between alter and add.
                            If Not drRows Is Nothing AndAlso drRows.Length > 0 Then
                                ' A column is changed only when CompareColumn reports a
                                ' difference. Columns in the table but not declared are left as
                                ' they are, and none is dropped.
                                If Not ufField.CompareColumn(drRows(0)) Then
                                    ' Alter field
                                    AlterTableField(scConnection, utTable.TableName, ufField)
                                End If
                            Else
                                ' Add field
                                AddTableField(scConnection, utTable.TableName, ufField)
                            End If
                        End If
                    Next
                Else
                    ' Table does not yet exist; create table
                    AddTable(scConnection, utTable)
                End If

                ' Perform UpgradeRecord examination
                For Each ueTable As UpgradeEntryTable In utTable.Upgrades
                    ' Records run after the schema step for both new and existing tables, so a
                    ' record may name a column declared in the same entry.
                    If TypeOf ueTable Is UpgradeRecord Then
                        Dim urRecord As UpgradeRecord = DirectCast(ueTable, UpgradeRecord)
                        AlterTableValue(scConnection, utTable.TableName, urRecord)
                    End If
                Next
            ElseIf TypeOf ueVersion Is UpgradeProc Then
                Dim upProc As UpgradeProc = DirectCast(ueVersion, UpgradeProc)
                ' The delegate gets the open connection with no transaction and may run any
                ' commands on it.
                upProc.Run(scConnection)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns bare names of every table and view visible to the connection, without schema.
    ''' </summary>
    Private Function GetListOfTables(ByVal scConnection As SqlConnection) As List(Of String)
        Dim lstTables As New List(Of String)

        Dim strSelectSql As String = "SELECT table_name FROM INFORMATION_SCHEMA.TABLES"
        Using scCommand As New SqlCommand(strSelectSql, scConnection)
            Dim srReader As SqlDataReader = scCommand.ExecuteReader()
            Do While srReader.Read()
                lstTables.Add(CType(srReader(0), String))
            Loop
            ' The reader is closed before returning so that later commands on this connection can
            ' run.
            srReader.Close()
        End Using

        Return lstTables
    End Function

    ''' <summary>
    ''' Returns one row per column with name, precision, scale, size, is_nullable, is_identity,
    ''' is_primary_key, datatype and default. CompareColumn reads these by name. Size is the
    ''' character maximum length and is NULL for non-character types. is_primary_key is 1 only for
    ''' columns in the table's primary key index, and 0 through ISNULL otherwise.
    ''' </summary>
    Private Function GetTableDescription(ByVal scConnection As SqlConnection, ByVal strTableName As String) As DataTable
        Dim dtReturn As DataTable
        Dim strSelectSql As String = _
            "SELECT c.[name], c.[precision], c.[scale], isc.[CHARACTER_MAXIMUM_LENGTH] AS size, c.[is_nullable], c.[is_identity], " & _
            "ISNULL(i.[is_primary_key], 0) AS is_primary_key, isc.[DATA_TYPE] AS datatype, isc.[COLUMN_DEFAULT] AS [default] " & _
            "FROM sys.columns c INNER JOIN INFORMATION_SCHEMA.COLUMNS isc ON isc.[TABLE_NAME] = @TableName AND isc.[COLUMN_NAME] = c.[name] " & _
            "LEFT JOIN (SELECT ic.[object_id], ic.[column_id], 1 AS is_primary_key FROM sys.index_columns ic INNER JOIN sys.indexes ix ON ix.[object_id] = ic.[object_id] AND ix.[index_id] = ic.[index_id] WHERE ix.[is_primary_key] = 1) i ON i.[object_id] = c.[object_id] AND i.[column_id] = c.[column_id] " & _
            "WHERE c.[object_id] = OBJECT_ID(@TableName)"

        Using scCommand As New SqlCommand(strSelectSql, scConnection)
            scCommand.Parameters.AddWithValue("@TableName", strTableName)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
                dtReturn = New DataTable
                sdaAdapter.Fill(dtReturn)
            End Using
        End Using

        Return dtReturn
    End Function

    ''' <summary>
    ''' Only UpgradeField entries become columns, joined by commas in declaration order. With no
    ''' field entries the column list is empty and the server rejects the statement.
    ''' </summary>
    Private Sub AddTable(ByVal scConnection As SqlConnection, ByVal utTable As UpgradeTable)
        ' Convert the table object into SQL code to create the table
        Dim lstFields As New List(Of String)
        Dim strCreateSql As String

        For Each ueTable As UpgradeEntryTable In utTable.Upgrades
            If TypeOf ueTable Is UpgradeField Then
                Dim ufField As UpgradeField = DirectCast(ueTable, UpgradeField)
                lstFields.Add(ufField.GetCreateTableColumnDefinition())
            End If
        Next

        ' Build the whole code
        strCreateSql = "CREATE TABLE [" & utTable.TableName & "] (" & String.Join(",", lstFields.ToArray) & ")"

        ' Execute the code to create the table
        Using scCommand As New SqlCommand(strCreateSql, scConnection)
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Uses the add form of the column definition, which makes the column NULL unless a default is
    ''' given. Existing rows can then be filled with NULL or the default.
    ''' </summary>
    Private Sub AddTableField(ByVal scConnection As SqlConnection, ByVal strTable As String, ByVal ufField As UpgradeField)
        ' Add new field
        Dim strCreateSql As String = "ALTER TABLE [" & strTable & "] ADD " & ufField.GetAlterTableColumnDefinition()

        ' Execute the code create the field
        Using scCommand As New SqlCommand(strCreateSql, scConnection)
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Passes True, so the statement carries only name, type, size and null-ness.
    ''' </summary>
    Private Sub AlterTableField(ByVal scConnection As SqlConnection, ByVal strTable As String, ByVal ufField As UpgradeField)
        ' Alter field
        Dim strAlterSql As String = "ALTER TABLE [" & strTable & "] ALTER COLUMN " & ufField.GetAlterTableColumnDefinition(True)

        ' Execute the code to alter the field
        Using scCommand As New SqlCommand(strAlterSql, scConnection)
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Works in two modes. Without a test field it checks whether any row already has UpdateValue
    ''' in UpdateField, and can insert a one-column row if none does. With a test field it updates
    ''' UpdateField on rows where TestField equals TestValue. For example, TestField "Key",
    ''' TestValue "Mode", UpdateField "Value" and UpdateValue 3 give UPDATE [T] SET [Value] = 3
    ''' WHERE [Key] = 'Mode'. If no row matches and AddIfNotExist is set, the row ('Mode', 3) is
    ''' inserted.
    ''' </summary>
    Private Sub AlterTableValue(ByVal scConnection As SqlConnection, ByVal strTable As String, ByVal urRecord As UpgradeRecord)
        Dim N As Integer
        Dim sql As String

        ' A missing TestValue also selects the first mode, even when TestField is set.
        If urRecord.TestField Is Nothing OrElse urRecord.TestValue Is Nothing OrElse urRecord.TestField.Length = 0 Then
            sql = "SELECT COUNT(*) FROM [" & strTable & "] WHERE [" & urRecord.UpdateField & "] = @Value"
            Using cmdTest As New SqlCommand(sql, scConnection)
                cmdTest.Parameters.AddWithValue("@Value", urRecord.UpdateValue)
                N = CInt(cmdTest.ExecuteScalar())
            End Using

            If N = 0 AndAlso urRecord.AddIfNotExist Then
                ' Only this one column is supplied, so every other column of the table must accept
                ' NULL or have a default.
                sql = "INSERT INTO [" & strTable & "] ([" & urRecord.UpdateField & "]) VALUES (@UpdateValue)"
                Using cmdInsert As New SqlCommand(sql, scConnection)
                    cmdInsert.Parameters.AddWithValue("@UpdateValue", urRecord.UpdateValue)
                    N = cmdInsert.ExecuteNonQuery()
                End Using
            End If
        Else
            sql = "UPDATE [" & strTable & "] SET [" & urRecord.UpdateField & "] = @Value WHERE [" & urRecord.TestField & "] = @Entry"
            Using cmdTest As New SqlCommand(sql, scConnection)
                cmdTest.Parameters.AddWithValue("@Entry", urRecord.TestValue)
                cmdTest.Parameters.AddWithValue("@Value", urRecord.UpdateValue)
                ' Every matching row is updated; N counts them all.
                N = cmdTest.ExecuteNonQuery()
            End Using

            If N = 0 AndAlso urRecord.AddIfNotExist Then
                sql = "INSERT INTO [" & strTable & "] ([" & urRecord.TestField & "], [" & urRecord.UpdateField & "]) VALUES (@TestField, @UpdateValue)"
                Using cmdInsert As New SqlCommand(sql, scConnection)
                    cmdInsert.Parameters.AddWithValue("@TestField", urRecord.TestValue)
                    cmdInsert.Parameters.AddWithValue("@UpdateValue", urRecord.UpdateValue)
                    N = cmdInsert.ExecuteNonQuery()
                End Using
            End If
        End If
    End Sub
End Module

Public Class UpgradeDatabase
    Public SelectVersionSql As String
    Public UpdateVersionSql As String
    Public InsertVersionSql As String
    Public Versions() As UpgradeVersion

    ''' <summary>
    ''' Versions may be given in any order; DoUpgradeDatabase sorts them by version before applying.
    ''' </summary>
    Public Sub New(ByVal SelectVersionSql As String, ByVal UpdateVersionSql As String, ByVal InsertVersionSql As String, ByVal ParamArray Versions() As UpgradeVersion)
        Me.SelectVersionSql = SelectVersionSql
        Me.UpdateVersionSql = UpdateVersionSql
        Me.InsertVersionSql = InsertVersionSql
        Me.Versions = Versions
    End Sub
End Class

''' <summary>
''' Base for entries of a version; only UpgradeTable and UpgradeProc subclasses are acted on.
''' </summary>
Public MustInherit Class UpgradeEntryVersion
End Class

Public Class UpgradeVersion
    Public Version As Version
    Public Upgrades() As UpgradeEntryVersion

    Public Sub New(ByVal Version As String, ByVal ParamArray Upgrades() As UpgradeEntryVersion)
        ' The string is parsed here, so a malformed version throws when the upgrade list is built,
        ' not during the upgrade.
        Me.Version = New Version(Version)
        Me.Upgrades = Upgrades
    End Sub
End Class

Public Class UpgradeProc
    Inherits UpgradeEntryVersion

    ''' <summary>
    ''' Signature for custom steps; the connection passed in is already open.
    ''' </summary>
    Public Delegate Sub UpgradeProcedure(ByVal scConnection As SqlConnection)

    Private m_dProcedure As UpgradeProcedure

    Public Sub New(ByVal Procedure As UpgradeProcedure)
        m_dProcedure = Procedure
    End Sub

    Friend Sub Run(ByVal scConnection As SqlConnection)
        m_dProcedure.Invoke(scConnection)
    End Sub
End Class

''' <summary>
''' Base for entries of a table; UpgradeField and UpgradeRecord subclasses are acted on.
''' </summary>
Public MustInherit Class UpgradeEntryTable
End Class

''' <summary>
''' Groups column definitions and row changes for one table. The same entries drive table creation,
''' column add and alter, and record updates.
''' </summary>
Public Class UpgradeTable
    Inherits UpgradeEntryVersion

    Public TableName As String
    Public Upgrades() As UpgradeEntryTable

    Public Sub New(ByVal TableName As String, ByVal ParamArray Upgrades() As UpgradeEntryTable)
        Me.TableName = TableName
        Me.Upgrades = Upgrades
    End Sub
End Class

Public Class UpgradeField
    Inherits UpgradeEntryTable

    Public FieldName As String
    Public FieldType As SqlDbType
    ''' <summary>
    ''' Held as text so it can carry "MAX" as well as digits. It is the size for binary and
    ''' character types, the precision for Decimal, and the fractional-second scale for DateTime2,
    ''' Time and DateTimeOffset.
    ''' </summary>
    Public Precision As String
    Public PrecisionSpecified As Boolean
    Public Scale As Integer
    Public ScaleSpecified As Boolean
    Public IsPrimaryKey As Boolean
    Public IsForeignKey As Boolean
    Public IsNullable As Boolean
    ''' <summary>
    ''' Nothing means no DEFAULT clause; DBNull gives DEFAULT NULL.
    ''' </summary>
    Public DefaultValue As Object
    Public IsIdentity As Boolean

    Public Sub New(ByVal FieldName As String, ByVal FieldType As SqlDbType, Optional ByVal Precision As String = "", Optional ByVal Scale As Integer = -1, Optional ByVal IsPrimaryKey As Boolean = False, Optional ByVal IsForeignKey As Boolean = False, Optional ByVal IsNullable As Boolean = False, Optional ByVal DefaultValue As Object = Nothing, Optional ByVal IsIdentity As Boolean = False)
        Me.FieldName = FieldName
        Me.FieldType = FieldType
        ' An empty string and a scale of -1 mean "not given", and the Specified flags record that.
        If Precision <> "" Then
            Me.PrecisionSpecified = True
            Me.Precision = Precision
        End If
        If Scale <> -1 Then
            Me.ScaleSpecified = True
            Me.Scale = Scale
        End If
        Me.IsPrimaryKey = IsPrimaryKey
        Me.IsForeignKey = IsForeignKey
        Me.IsNullable = IsNullable
        Me.DefaultValue = DefaultValue
        Me.IsIdentity = IsIdentity
    End Sub

    ''' <summary>
    ''' Builds one column for CREATE TABLE. For example, ("Amount", SqlDbType.Decimal, "18", 2)
    ''' gives "[Amount] DECIMAL(18,2) NOT NULL". The type name is the enum member name in upper
    ''' case.
    ''' </summary>
    Friend Function GetCreateTableColumnDefinition() As String
        Dim strColumnSql As String

        ' Column name and type
        strColumnSql = "[" & FieldName & "] " & FieldType.ToString.ToUpper()

        ' Precision / Scale
        If PrecisionSpecified And ScaleSpecified Then
            ' A scale without a precision adds nothing.
            strColumnSql &= "(" & Precision & "," & Scale & ")"
        ElseIf PrecisionSpecified And Not ScaleSpecified Then
            strColumnSql &= "(" & Precision & ")"
        End If

        ' Null
        If IsNullable Then
            strColumnSql &= " NULL"
        Else
            strColumnSql &= " NOT NULL"
        End If

        ' Default
        If DefaultValue IsNot Nothing Then
            If TypeOf DefaultValue Is DBNull Or DefaultValue Is Nothing Then
                strColumnSql &= " DEFAULT NULL"
            ElseIf TypeOf DefaultValue Is String And FieldType = SqlDbType.UniqueIdentifier Then
                ' For uniqueidentifier a string default is written unquoted, so its text is taken
                ' as SQL, for example a function call.
                strColumnSql &= " DEFAULT " & CStr(DefaultValue)
            ElseIf TypeOf DefaultValue Is String Then
                ' Quotes are doubled, so O'Brien becomes 'O''Brien'.
                strColumnSql &= " DEFAULT '" & CStr(DefaultValue).Replace("'", "''") & "'"
            ElseIf TypeOf DefaultValue Is Date Then
                strColumnSql &= " DEFAULT '" & CDate(DefaultValue).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
            ElseIf TypeOf DefaultValue Is Boolean Then
                If CBool(DefaultValue) = True Then
                    strColumnSql &= " DEFAULT 1"
                Else
                    strColumnSql &= " DEFAULT 0"
                End If
            ElseIf TypeOf DefaultValue Is Byte Or TypeOf DefaultValue Is SByte Or _
                TypeOf DefaultValue Is Short Or TypeOf DefaultValue Is UShort Or _
                TypeOf DefaultValue Is Integer Or TypeOf DefaultValue Is UInteger Or _
                TypeOf DefaultValue Is Long Or TypeOf DefaultValue Is ULong Or _
                TypeOf DefaultValue Is Single Or TypeOf DefaultValue Is Double Or TypeOf DefaultValue Is Decimal Then
                ' The invariant culture keeps a dot as the decimal point, so 1.5 is written as 1.5
                ' on any machine.
                strColumnSql &= " DEFAULT " & Convert.ToString(DefaultValue, System.Globalization.CultureInfo.InvariantCulture)
            Else
                ' Any other type is written as its string form, unquoted.
                strColumnSql &= " DEFAULT " & CStr(DefaultValue)
            End If
        End If

        ' Identity
        If IsIdentity Then
            strColumnSql &= " IDENTITY(1,1)"
        End If

        ' Keys
        If IsPrimaryKey Then
            strColumnSql &= " PRIMARY KEY"
        End If

        Return strColumnSql
    End Function

    ''' <summary>
    ''' Same text as the create form, except for null-ness and an early return when altering.
    ''' </summary>
    Friend Function GetAlterTableColumnDefinition(Optional ByVal blnAlterColumn As Boolean = False) As String
        Dim strColumnSql As String

        ' Column name and type
        strColumnSql = "[" & FieldName & "] " & FieldType.ToString.ToUpper()

        ' Precision / Scale
        If PrecisionSpecified And ScaleSpecified Then
            strColumnSql &= "(" & Precision & "," & Scale & ")"
        ElseIf PrecisionSpecified And Not ScaleSpecified Then
            strColumnSql &= "(" & Precision & ")"
        End If

        ' Null
        If DefaultValue IsNot Nothing Or blnAlterColumn Then
            If IsNullable Then
                strColumnSql &= " NULL"
            Else
                strColumnSql &= " NOT NULL"
            End If
        Else
            ' Reached only when adding a column without a default. Such a column is NULL even when
            ' IsNullable is False, because existing rows need a value.
            strColumnSql &= " NULL"
        End If

        ' ALTER COLUMN takes no DEFAULT, IDENTITY or PRIMARY KEY clause
        If blnAlterColumn Then Return strColumnSql

        ' Default
        If DefaultValue IsNot Nothing Then
            If TypeOf DefaultValue Is DBNull Or DefaultValue Is Nothing Then
                strColumnSql &= " DEFAULT NULL"
            ElseIf TypeOf DefaultValue Is String And FieldType = SqlDbType.UniqueIdentifier Then
                strColumnSql &= " DEFAULT " & CStr(DefaultValue)
            ElseIf TypeOf DefaultValue Is String Then
                strColumnSql &= " DEFAULT '" & CStr(DefaultValue).Replace("'", "''") & "'"
            ElseIf TypeOf DefaultValue Is Date Then
                strColumnSql &= " DEFAULT '" & CDate(DefaultValue).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
            ElseIf TypeOf DefaultValue Is Boolean Then
                If CBool(DefaultValue) = True Then
                    strColumnSql &= " DEFAULT 1"
                Else
                    strColumnSql &= " DEFAULT 0"
                End If
            ElseIf TypeOf DefaultValue Is Byte Or TypeOf DefaultValue Is SByte Or _
                TypeOf DefaultValue Is Short Or TypeOf DefaultValue Is UShort Or _
                TypeOf DefaultValue Is Integer Or TypeOf DefaultValue Is UInteger Or _
                TypeOf DefaultValue Is Long Or TypeOf DefaultValue Is ULong Or _
                TypeOf DefaultValue Is Single Or TypeOf DefaultValue Is Double Or TypeOf DefaultValue Is Decimal Then
                strColumnSql &= " DEFAULT " & Convert.ToString(DefaultValue, System.Globalization.CultureInfo.InvariantCulture)
            Else
                strColumnSql &= " DEFAULT " & CStr(DefaultValue)
            End If
        End If

        ' Identity
        If IsIdentity Then
            strColumnSql &= " IDENTITY(1,1)"
        End If

        ' Keys
        If IsPrimaryKey Then
            strColumnSql &= " PRIMARY KEY"
        End If

        Return strColumnSql
    End Function

    ''' <summary>
    ''' True means the live column needs no ALTER. It compares type, size or precision, nullability,
    ''' identity and primary key; defaults are not compared.
    ''' </summary>
    Friend Function CompareColumn(ByVal drColDef As DataRow) As Boolean
        ' Check type
        If FieldType = SqlDbType.Variant Then
            ' SqlDbType.Variant is listed in the catalog as sql_variant.
            If CStr(drColDef("datatype")) <> "sql_variant" Then Return False
        Else
            ' Other types compare the lower-case enum name with the catalog DATA_TYPE, e.g.
            ' NVarChar against nvarchar.
            If CStr(drColDef("datatype")) <> FieldType.ToString.ToLower Then Return False
        End If

        ' Check length, size, precision and scale
        Select Case FieldType
            Case SqlDbType.Binary, SqlDbType.Char, SqlDbType.NChar
                ' Precision is read as the declared length, so NChar "10" matches a catalog size
                ' of 10.
                If CDbl(Me.Precision) <> CInt(drColDef("size")) Then Return False
            Case SqlDbType.VarBinary, SqlDbType.VarChar, SqlDbType.NVarChar
                ' MAX skips the size check altogether.
                If UCase(Me.Precision) = "MAX" Then
                    ' This data type can store up to 2^31-1 bytes of data, unrestricted
                Else
                    If CDbl(Me.Precision) <> CInt(drColDef("size")) Then Return False
                End If
            Case SqlDbType.DateTime2, SqlDbType.Time, SqlDbType.DateTimeOffset
                ' For these types Precision holds the fractional-second digits and is compared
                ' with the catalog scale.
                If CDbl(Me.Precision) <> CInt(drColDef("scale")) Then Return False
            Case SqlDbType.Decimal
                ' Decimal must match both precision and scale.
                If CDbl(Me.Precision) <> CInt(drColDef("precision")) Or Me.Scale <> CInt(drColDef("scale")) Then Return False
        End Select

        ' Check nullable
        If Not CBool(drColDef("is_nullable")) And Me.IsNullable = True Then Return False

        ' Check identity
        If CBool(drColDef("is_identity")) <> Me.IsIdentity Then Return False

        ' Check primary key
        If CBool(drColDef("is_primary_key")) <> Me.IsPrimaryKey Then Return False

        ' A column that is nullable in the database but declared NOT NULL still counts as a match.
        ' Only a declared NULL over a NOT NULL column fails the nullability check.
        Return True
    End Function
End Class

''' <summary>
''' A row change applied after the table's schema step; see AlterTableValue for the two modes.
''' </summary>
Public Class UpgradeRecord
    Inherits UpgradeEntryTable

    Public TestField As String
    Public TestValue As Object
    Public UpdateField As String
    Public UpdateValue As Object
    ''' <summary>
    ''' When set, a row is inserted if the count or update finds no row; otherwise nothing is added.
    ''' </summary>
    Public AddIfNotExist As Boolean

    Public Sub New(ByVal TestField As String, ByVal TestValue As Object, ByVal UpdateField As String, ByVal UpdateValue As Object, ByVal AddIfNotExist As Boolean)
        Me.TestField = TestField
        Me.TestValue = TestValue
        Me.UpdateField = UpdateField
        Me.UpdateValue = UpdateValue
        Me.AddIfNotExist = AddIfNotExist
    End Sub
End Class
