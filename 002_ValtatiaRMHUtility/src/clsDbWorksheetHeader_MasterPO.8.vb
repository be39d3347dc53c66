' Deletes rows from the SQL Server table WorksheetHeader_MasterPO and defines a typed DataTable
' and DataRow for its four columns. The six Delete overloads come in three pairs: one pair opens
' its own connection from g_strConnectionString, one uses a connection the caller has already
' opened, and one also enlists the caller's transaction. Within each pair, one form deletes by ID
' and the other builds an AND-joined WHERE clause from the names of the SqlParameter objects
' passed in. Every overload rethrows ThreadAbortException unchanged and wraps any other failure in
' an ApplicationException that keeps the original as its inner exception. The typed table builds
' its columns in InitClass when newly constructed and rebinds its column fields by name in
' InitVars after cloning or deserialization; each typed row reaches its values through those
' fields on its owning table.
Partial Friend NotInheritable Class clsDbWorksheetHeader_MasterPO

#Region " Delete Methods "

	'**
	'* Delete a clsDrWorksheetHeader_MasterPO from table "WorksheetHeader_MasterPO"
	'*
	'**
	Friend Shared Sub Delete(ByVal intID As Integer)
		Try
			' get the delete sql statement
			Dim strSql As String = "DELETE FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID"

			' create a connection
			Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)

				' open connection
				scConnection.Open()

				' create the command object and set the where clauses
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

					' The ID is bound as a parameter, not concatenated into the SQL.
					' ExecuteNonQuery's row count is discarded, so deleting an ID that does not
					' exist completes silently.
					scCommand.Parameters.AddWithValue("@ID", intID)

					' execute the delete
					scCommand.ExecuteNonQuery()
				End Using

				' close connection
				scConnection.Close()
			End Using
		Catch eX As System.Threading.ThreadAbortException
			' Rethrown as is so that a thread abort is not wrapped and reported as a delete error.
			Throw
		Catch eX As Exception
			' Every other error, including a failed Open, surfaces as an ApplicationException
			' naming the method and table, with the original exception as InnerException.
			Throw New System.ApplicationException("clsDbWorksheetHeader_MasterPO.Delete: Error deleting data from table ""WorksheetHeader_MasterPO"": " & eX.Message, eX)
		End Try
	End Sub

	'**
	'* Delete members of the "WorksheetHeader_MasterPO" table that match specified parameter values
	'*
	'**
	Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlClient.SqlParameter)
		' The WHERE clause is derived from the parameter names. For example, parameters @MasterPO
		' and @SyncGuid produce "DELETE FROM [WorksheetHeader_MasterPO] WHERE [MasterPO] =
		' @MasterPO AND [SyncGuid] = @SyncGuid".
		Try
			' get the delete sql statement
			Dim strSql As String = "DELETE FROM [WorksheetHeader_MasterPO]"

			' parse the list of parameters to build a criteria list
			Dim listCriteria As New List(Of String)

			' create a connection
			Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)

				' open connection
				scConnection.Open()

				' traverse the parameters, building the where clauses 
				For Each spParam As SqlClient.SqlParameter In aspParams

					' check param name
					If Not spParam.ParameterName.StartsWith("@") Then
						' Each name serves both as the placeholder and, without its "@", as the
						' column name, so it must start with "@". Because this throw is inside the
						' Try, the Catch below wraps it in a second ApplicationException.
						Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If

					' append the parameter as a criteria string
					listCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				Next

				' add the where clause
				If listCriteria.Count > 0 Then
					' If no parameters are passed, the list stays empty, no WHERE is appended, and
					' the statement deletes every row in the table.
					strSql &= " WHERE " & Join(listCriteria.ToArray, " AND ")
				End If

				' create the command object and set the where clauses
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					' The caller's own parameter objects are added to the command, so their values
					' are bound to the placeholders generated above.
					scCommand.Parameters.AddRange(aspParams)

					' execute the delete
					scCommand.ExecuteNonQuery()
				End Using

				' close connection
				scConnection.Close()
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_MasterPO.Delete: Error deleting data from table ""WorksheetHeader_MasterPO"": " & eX.Message, eX)
		End Try
	End Sub

	'**
	'* Delete a clsDrWorksheetHeader_MasterPO from table "WorksheetHeader_MasterPO"
	'*
	'**
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)
		' Uses the caller's connection, which must already be open because it is neither opened
		' nor closed here; the caller keeps ownership of it.
		Try
			' get the delete sql statement
			Dim strSql As String = "DELETE FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID"

			' create the command object and set the where clauses
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.Parameters.AddWithValue("@ID", intID)

				' execute the delete
				scCommand.ExecuteNonQuery()
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_MasterPO.Delete: Error deleting data from table ""WorksheetHeader_MasterPO"": " & eX.Message, eX)
		End Try
	End Sub

	'**
	'* Delete members of the "WorksheetHeader_MasterPO" table that match specified parameter values
	'*
	'**
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
		' Builds the same name-derived WHERE clause as the self-connecting overload, but runs it
		' on the caller's open connection. An empty parameter list again deletes all rows.
		Try
			' get the delete sql statement
			Dim strSql As String = "DELETE FROM [WorksheetHeader_MasterPO]"

			' parse the list of parameters to build a criteria list
			Dim listCriteria As New List(Of String)

			' traverse the parameters, building the where clauses 
			For Each spParam As SqlClient.SqlParameter In aspParams

				' check param name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' append the parameter as a criteria string
				listCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' add the where clause
			If listCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(listCriteria.ToArray, " AND ")
			End If

			' create the command object and set the where clauses
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.Parameters.AddRange(aspParams)

				' execute the delete
				scCommand.ExecuteNonQuery()
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_MasterPO.Delete: Error deleting data from table ""WorksheetHeader_MasterPO"": " & eX.Message, eX)
		End Try
	End Sub

	'**
	'* Delete a clsDrWorksheetHeader_MasterPO from table "WorksheetHeader_MasterPO"
	'*
	'**
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)
		' The transaction is passed to the command so the delete runs inside it. It must belong to
		' scConnection, and committing or rolling back is left to the caller.
		Try
			' get the delete sql statement
			Dim strSql As String = "DELETE FROM [WorksheetHeader_MasterPO] WHERE [ID] = @ID"

			' create the command object and set the where clauses
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCommand.Parameters.AddWithValue("@ID", intID)

				' execute the delete
				scCommand.ExecuteNonQuery()
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_MasterPO.Delete: Error deleting data from table ""WorksheetHeader_MasterPO"": " & eX.Message, eX)
		End Try
	End Sub

	'**
	'* Delete members of the "WorksheetHeader_MasterPO" table that match specified parameter values
	'*
	'**
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
		' Combines the name-derived WHERE clause with the caller's connection and transaction, so
		' several deletes can be committed or rolled back together.
		Try
			' get the delete sql statement
			Dim strSql As String = "DELETE FROM [WorksheetHeader_MasterPO]"

			' parse the list of parameters to build a criteria list
			Dim listCriteria As New List(Of String)

			' traverse the parameters, building the where clauses 
			For Each spParam As SqlClient.SqlParameter In aspParams

				' check param name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' append the parameter as a criteria string
				listCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' add the where clause
			If listCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(listCriteria.ToArray, " AND ")
			End If

			' create the command object and set the where clauses
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCommand.Parameters.AddRange(aspParams)

				' execute the delete
				scCommand.ExecuteNonQuery()
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_MasterPO.Delete: Error deleting data from table ""WorksheetHeader_MasterPO"": " & eX.Message, eX)
		End Try
	End Sub

#End Region

#Region " DataTable "

	'**
	'* Represents the strongly named DataTable class.
	'**
	Friend Class clsDtWorksheetHeader_MasterPO
		Inherits TypedTableBase(Of clsDrWorksheetHeader_MasterPO)

		''' <summary>
		''' These hold the table's columns. InitClass creates them for a new table, and InitVars
		''' looks them up by name after Clone or deserialization; the row properties depend on them
		''' being set.
		''' </summary>
		Private m_dcID As DataColumn
		Private m_dcMasterPO As DataColumn
		Private m_dcDBTimeStamp As DataColumn
		Private m_dcSyncGuid As DataColumn

		''' <summary>
		''' Typed counterparts of the base row events, raised from the On... overrides below with
		''' the row cast to clsDrWorksheetHeader_MasterPO.
		''' </summary>
		Public Event WorksheetHeader_MasterPORowChanging As WorksheetHeader_MasterPORowChangeEventHandler
		Public Event WorksheetHeader_MasterPORowChanged As WorksheetHeader_MasterPORowChangeEventHandler
		Public Event WorksheetHeader_MasterPORowDeleting As WorksheetHeader_MasterPORowChangeEventHandler
		Public Event WorksheetHeader_MasterPORowDeleted As WorksheetHeader_MasterPORowChangeEventHandler

		''' <summary>
		''' The columns are created between BeginInit and EndInit, so the table's initialisation is
		''' completed in one step.
		''' </summary>
		Public Sub New()
			MyBase.New()
			Me.TableName = "WorksheetHeader_MasterPO"
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub

		''' <summary>
		''' Copies settings from another table, setting CaseSensitive, Locale and Namespace only
		''' where they differ from its DataSet, so table.DataSet must not be Nothing. No columns are
		''' created here, and the column fields are not bound.
		''' </summary>
		Friend Sub New(ByVal table As DataTable)
			MyBase.New()
			Me.TableName = table.TableName
			If Not (table.CaseSensitive = table.DataSet.CaseSensitive) Then Me.CaseSensitive = table.CaseSensitive
			If Not (table.Locale.ToString = table.DataSet.Locale.ToString) Then Me.Locale = table.Locale
			If Not (table.Namespace = table.DataSet.Namespace) Then Me.Namespace = table.Namespace
			Me.Prefix = table.Prefix
			Me.MinimumCapacity = table.MinimumCapacity
		End Sub

		''' <summary>
		''' The base constructor restores the columns from the serialized data, so InitVars only
		''' rebinds the fields to them.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			Me.InitVars()
		End Sub

		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return Me.m_dcID
			End Get
		End Property

		Public ReadOnly Property MasterPOColumn() As DataColumn
			Get
				Return Me.m_dcMasterPO
			End Get
		End Property

		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return Me.m_dcDBTimeStamp
			End Get
		End Property

		Public ReadOnly Property SyncGuidColumn() As DataColumn
			Get
				Return Me.m_dcSyncGuid
			End Get
		End Property

		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property

		''' <summary>
		''' Casts the row at the given position to the typed row. An index outside 0 to Count - 1
		''' throws from Rows.
		''' </summary>
		Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrWorksheetHeader_MasterPO
			Get
				Return CType(Me.Rows(index), clsDrWorksheetHeader_MasterPO)
			End Get
		End Property

		Public Sub AddWorksheetHeader_MasterPORow(ByVal row As clsDrWorksheetHeader_MasterPO)
			Me.Rows.Add(row)
		End Sub

		Public Function AddWorksheetHeader_MasterPORow(ByVal ID As Integer, ByVal MasterPO As String, ByVal SyncGuid As System.Guid) As clsDrWorksheetHeader_MasterPO
			Dim rowWorksheetHeader_MasterPORow As clsDrWorksheetHeader_MasterPO = CType(Me.NewRow, clsDrWorksheetHeader_MasterPO)
			' The array order must match the column order from InitClass: ID, MasterPO,
			' DBTimeStamp, SyncGuid. Nothing is supplied for DBTimeStamp, the only column that
			' allows nulls.
			Dim columnValuesArray() As Object = New Object() {ID, MasterPO, Nothing, SyncGuid}
			rowWorksheetHeader_MasterPORow.ItemArray = columnValuesArray
			Me.Rows.Add(rowWorksheetHeader_MasterPORow)
			Return rowWorksheetHeader_MasterPORow
		End Function

		''' <summary>
		''' The base Clone copies the schema into a new instance from CreateInstance. InitVars then
		''' points the fields at the clone's own columns, which would otherwise be Nothing.
		''' </summary>
		Public Overrides Function Clone() As DataTable
			Dim cln As clsDtWorksheetHeader_MasterPO = CType(MyBase.Clone, clsDtWorksheetHeader_MasterPO)
			cln.InitVars()
			Return cln
		End Function

		''' <summary>
		''' Makes the base Clone and copy operations produce this typed class, so the cast in Clone
		''' succeeds.
		''' </summary>
		Protected Overrides Function CreateInstance() As DataTable
			Return New clsDtWorksheetHeader_MasterPO
		End Function

		''' <summary>
		''' Looks up each column by name, so the names must match those used in InitClass.
		''' </summary>
		Friend Sub InitVars()
			Me.m_dcID = MyBase.Columns("ID")
			Me.m_dcMasterPO = MyBase.Columns("MasterPO")
			Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
			Me.m_dcSyncGuid = MyBase.Columns("SyncGuid")
		End Sub

		''' <summary>
		''' ID, MasterPO and SyncGuid reject DBNull, while DBTimeStamp holds a byte array that may
		''' be null.
		''' </summary>
		Private Sub InitClass()
			Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
			Me.m_dcID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcID)
			Me.m_dcMasterPO = New DataColumn("MasterPO", GetType(String), Nothing, MappingType.Element)
			Me.m_dcMasterPO.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcMasterPO)
			Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
			Me.m_dcDBTimeStamp.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcDBTimeStamp)
			Me.m_dcSyncGuid = New DataColumn("SyncGuid", GetType(System.Guid), Nothing, MappingType.Element)
			Me.m_dcSyncGuid.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcSyncGuid)
		End Sub

		Public Function NewWorksheetHeader_MasterPORow() As clsDrWorksheetHeader_MasterPO
			Return CType(Me.NewRow, clsDrWorksheetHeader_MasterPO)
		End Function

		''' <summary>
		''' Makes NewRow build typed rows, so the casts in NewWorksheetHeader_MasterPORow and
		''' AddWorksheetHeader_MasterPORow succeed.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
			Return New clsDrWorksheetHeader_MasterPO(builder)
		End Function

		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrWorksheetHeader_MasterPO)
		End Function

		''' <summary>
		''' The base handler runs first, then the typed event is raised only when a handler is
		''' attached. The other three overrides follow the same order.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			If (Not (Me.WorksheetHeader_MasterPORowChangedEvent) Is Nothing) Then
				RaiseEvent WorksheetHeader_MasterPORowChanged(Me, New clsDtWorksheetHeader_MasterPORowChangeEventArgs(CType(e.Row, clsDrWorksheetHeader_MasterPO), e.Action))
			End If
		End Sub

		Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			If (Not (Me.WorksheetHeader_MasterPORowChangingEvent) Is Nothing) Then
				RaiseEvent WorksheetHeader_MasterPORowChanging(Me, New clsDtWorksheetHeader_MasterPORowChangeEventArgs(CType(e.Row, clsDrWorksheetHeader_MasterPO), e.Action))
			End If
		End Sub

		Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			If (Not (Me.WorksheetHeader_MasterPORowDeletedEvent) Is Nothing) Then
				RaiseEvent WorksheetHeader_MasterPORowDeleted(Me, New clsDtWorksheetHeader_MasterPORowChangeEventArgs(CType(e.Row, clsDrWorksheetHeader_MasterPO), e.Action))
			End If
		End Sub

		Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			If (Not (Me.WorksheetHeader_MasterPORowDeletingEvent) Is Nothing) Then
				RaiseEvent WorksheetHeader_MasterPORowDeleting(Me, New clsDtWorksheetHeader_MasterPORowChangeEventArgs(CType(e.Row, clsDrWorksheetHeader_MasterPO), e.Action))
			End If
		End Sub

		Public Sub RemoveWorksheetHeader_MasterPORow(ByVal row As clsDrWorksheetHeader_MasterPO)
			Me.Rows.Remove(row)
		End Sub

		''' <summary>
		''' The handler signature shared by all four typed row events.
		''' </summary>
		Public Delegate Sub WorksheetHeader_MasterPORowChangeEventHandler(ByVal sender As System.Object, ByVal e As clsDtWorksheetHeader_MasterPORowChangeEventArgs)
	End Class

#End Region

#Region " DataRow "

	'**
	'* Represents strongly named DataRow class.
	'**
	Friend Class clsDrWorksheetHeader_MasterPO
		Inherits DataRow

		''' <summary>
		''' The owning typed table, cached when the row is built and used by every property to reach
		''' its column.
		''' </summary>
		Private m_dtWorksheetHeader_MasterPO As clsDtWorksheetHeader_MasterPO

		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
			' The builder has already attached the row to its table, so Me.Table is the typed
			' table that created it.
			Me.m_dtWorksheetHeader_MasterPO = CType(Me.Table, clsDtWorksheetHeader_MasterPO)
		End Sub

		Public Property ID() As Integer
			Get
				' ID disallows DBNull, so this cast expects a stored value.
				Return CType(Me(Me.m_dtWorksheetHeader_MasterPO.IDColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtWorksheetHeader_MasterPO.IDColumn) = value
			End Set
		End Property

		Public Property MasterPO() As String
			Get
				Return CType(Me(Me.m_dtWorksheetHeader_MasterPO.MasterPOColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtWorksheetHeader_MasterPO.MasterPOColumn) = value
			End Set
		End Property

		Public Property DBTimeStamp() As Byte()
			Get
				Try
					' A null timestamp fails the cast with InvalidCastException, which is rethrown
					' as StrongTypingException. Call IsDBTimeStampNull first to avoid it.
					Return CType(Me(Me.m_dtWorksheetHeader_MasterPO.DBTimeStampColumn), Byte())
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As Byte())
				Me(Me.m_dtWorksheetHeader_MasterPO.DBTimeStampColumn) = value
			End Set
		End Property

		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtWorksheetHeader_MasterPO.DBTimeStampColumn)
		End Function

		Public Sub SetDBTimeStampNull()
			' Stores DBNull, the value IsDBTimeStampNull tests for.
			Me(Me.m_dtWorksheetHeader_MasterPO.DBTimeStampColumn) = System.Convert.DBNull
		End Sub

		Public Property SyncGuid() As System.Guid
			Get
				Dim value As Object = Me(Me.m_dtWorksheetHeader_MasterPO.SyncGuidColumn)
				' An empty Guid is returned only when the indexer yields Nothing; otherwise the
				' stored value is cast to Guid.
				Return If(value Is Nothing, New System.Guid, CType(value, System.Guid))
			End Get
			Set(ByVal value As System.Guid)
				Me(Me.m_dtWorksheetHeader_MasterPO.SyncGuidColumn) = value
			End Set
		End Property

	End Class

#End Region


End Class
