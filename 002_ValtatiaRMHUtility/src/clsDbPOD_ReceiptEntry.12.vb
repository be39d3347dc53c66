' Deletes rows from the POD_ReceiptEntry table and defines a typed DataTable for the same rows.
' Each Delete overload builds a parameterized DELETE statement and runs it through ExecuteNonQuery
' on the caller's connection, optionally inside the caller's transaction. The WHERE clause either
' matches a single ID or ANDs together one equality per supplied parameter. Any failure other than
' a thread abort is rethrown as an ApplicationException that names the table and keeps the
' original as InnerException. The nested typed table keeps a DataColumn field for each column,
' which InitVars fills by name after deserialization and cloning.
Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry

    '''<summary>
    '''Deletes rows corresponding to specified constraints.
    '''</summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer)
        ' The caller must pass an open connection, because nothing here opens it. Under ADO.NET
        ' rules, the command fails if that connection has a pending local transaction, so use the
        ' overload that takes a transaction in that case.
        Try
            Dim strSQL As String
            strSQL = "DELETE FROM [POD_ReceiptEntry] WHERE [ID] = @ID"

            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)

                ' The ID is sent as a parameter rather than spliced into the text. A missing ID
                ' deletes nothing and raises no error.
                cmd.Parameters.AddWithValue("@ID", intID)
                cmd.ExecuteNonQuery()

            End Using

        Catch thrdEx As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so the abort is not hidden inside the
            ' ApplicationException below.
            Throw

        Catch ex As Exception

            ' The original message is added to the new text and the original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Delete: Error deleting data from table ""POD_ReceiptEntry"": " & ex.Message, ex)

        End Try

    End Sub 'Delete


    '''<summary>
    '''Deletes rows by AND'ing together all specified SqlParameters.
    '''</summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
         ByVal ParamArray aspParams As SqlClient.SqlParameter())
        ' With no parameters the loop adds nothing, so no WHERE clause is built and every row in
        ' the table is deleted.
        Try
            Dim strSQL As String
            Dim aList As New List(Of String)

            strSQL = "DELETE FROM [POD_ReceiptEntry]"

            For Each sp As SqlClient.SqlParameter In aspParams
                ' The column name comes from the parameter name, so each name must start with "@".
                ' Otherwise the method throws before any SQL runs, and that exception is then
                ' wrapped by the general Catch below.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Trim removes "@" from both ends of the name. For example, "@StoreID" produces
                ' "[StoreID] = @StoreID".
                aList.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next

            If aList.Count > 0 Then
                ' For parameters "@StoreID" and "@ReceiptID", the statement becomes "DELETE FROM
                ' [POD_ReceiptEntry] WHERE [StoreID] = @StoreID AND [ReceiptID] = @ReceiptID".
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)

                ' The same SqlParameter objects the caller passed are attached to this command, so
                ' their values are sent exactly as given.
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()

            End Using

        Catch thrdEx As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Delete: Error deleting data from table ""POD_ReceiptEntry"": " & ex.Message, ex)

        End Try

    End Sub 'Delete


    '''<summary>
    '''Deletes rows corresponding to specified constraints.
    '''</summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer)
        ' Same as the ID overload, but the command is enlisted in stTransaction. The delete
        ' therefore commits or rolls back with the caller's other work, and the transaction must
        ' belong to scConnection.
        Try
            Dim strSQL As String
            strSQL = "DELETE FROM [POD_ReceiptEntry] WHERE [ID] = @ID"

            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                cmd.Parameters.AddWithValue("@ID", intID)
                cmd.ExecuteNonQuery()

            End Using

        Catch thrdEx As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Delete: Error deleting data from table ""POD_ReceiptEntry"": " & ex.Message, ex)

        End Try

    End Sub 'Delete


    '''<summary>
    '''Deletes rows by AND'ing together all specified SqlParameters.
    '''</summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
         ByVal stTransaction As SqlClient.SqlTransaction, _
         ByVal ParamArray aspParams As SqlClient.SqlParameter())
        ' Transactional form of the parameter-list delete. The WHERE clause is built the same way,
        ' and an empty list still deletes all rows, within stTransaction.
        Try
            Dim strSQL As String
            Dim aList As New List(Of String)

            strSQL = "DELETE FROM [POD_ReceiptEntry]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                aList.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next

            If aList.Count > 0 Then
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Passing the transaction here is required when the connection has an open local
            ' transaction. Without it, ExecuteNonQuery throws.
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()

            End Using

        Catch thrdEx As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Delete: Error deleting data from table ""POD_ReceiptEntry"": " & ex.Message, ex)

        End Try

    End Sub 'Delete


    Partial Friend Class clsDtPOD_ReceiptEntry
        Inherits TypedTableBase(Of clsDrPOD_ReceiptEntry)

#Region "Member Data"
#End Region

        ''' <summary>
        ''' Sets the table name first, then wraps InitClass in BeginInit/EndInit so that setup is
        ''' applied as one batch.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "POD_ReceiptEntry"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub 'New

        ''' <summary>
        ''' Copies only these table-level settings from another table. It neither adds columns nor
        ''' calls InitVars. table.DataSet is dereferenced, so the source table must belong to a
        ''' DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            ' CaseSensitive, Locale and Namespace are copied only when the source table overrides
            ' its DataSet's value. Otherwise this table keeps its own defaults.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub 'New

        ''' <summary>
        ''' The base constructor restores the serialized schema and rows, and InitVars then rebinds
        ''' the column fields to the restored columns.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub 'New


        ''' <summary>
        ''' Each Column property returns the cached field that InitVars fills from Columns by name.
        ''' It is Nothing if that column is absent.
        ''' </summary>
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property 'IDColumn


        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property 'DBTimeStampColumn


        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return m_dcStoreID
            End Get
        End Property 'StoreIDColumn


        Public ReadOnly Property LinkIDColumn() As DataColumn
            Get
                Return m_dcLinkID
            End Get
        End Property 'LinkIDColumn


        Public ReadOnly Property ReceiptIDColumn() As DataColumn
            Get
                Return m_dcReceiptID
            End Get
        End Property 'ReceiptIDColumn


        Public ReadOnly Property LineNumberColumn() As DataColumn
            Get
                Return m_dcLineNumber
            End Get
        End Property 'LineNumberColumn


        Public ReadOnly Property EntryTypeColumn() As DataColumn
            Get
                Return m_dcEntryType
            End Get
        End Property 'EntryTypeColumn


        Public ReadOnly Property EntryIDColumn() As DataColumn
            Get
                Return m_dcEntryID
            End Get
        End Property 'EntryIDColumn


        Public ReadOnly Property ItemTaxIDColumn() As DataColumn
            Get
                Return m_dcItemTaxID
            End Get
        End Property 'ItemTaxIDColumn


        Public ReadOnly Property OrderNumberColumn() As DataColumn
            Get
                Return m_dcOrderNumber
            End Get
        End Property 'OrderNumberColumn


        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return m_dcDescription
            End Get
        End Property 'DescriptionColumn


        Public ReadOnly Property UOMIDColumn() As DataColumn
            Get
                Return m_dcUOMID
            End Get
        End Property 'UOMIDColumn


        Public ReadOnly Property QuantityColumn() As DataColumn
            Get
                Return m_dcQuantity
            End Get
        End Property 'QuantityColumn


        Public ReadOnly Property QtyInvoicedColumn() As DataColumn
            Get
                Return m_dcQtyInvoiced
            End Get
        End Property 'QtyInvoicedColumn


        Public ReadOnly Property QtyPerUOMColumn() As DataColumn
            Get
                Return m_dcQtyPerUOM
            End Get
        End Property 'QtyPerUOMColumn


        Public ReadOnly Property UnitCostColumn() As DataColumn
            Get
                Return m_dcUnitCost
            End Get
        End Property 'UnitCostColumn


        Public ReadOnly Property LineDiscRateColumn() As DataColumn
            Get
                Return m_dcLineDiscRate
            End Get
        End Property 'LineDiscRateColumn


        Public ReadOnly Property UnitCostRMSColumn() As DataColumn
            Get
                Return m_dcUnitCostRMS
            End Get
        End Property 'UnitCostRMSColumn


        Public ReadOnly Property UnitCostInvColumn() As DataColumn
            Get
                Return m_dcUnitCostInv
            End Get
        End Property 'UnitCostInvColumn


        Public ReadOnly Property OrderEntryIDColumn() As DataColumn
            Get
                Return m_dcOrderEntryID
            End Get
        End Property 'OrderEntryIDColumn


        Public ReadOnly Property InventoryOfflineIDColumn() As DataColumn
            Get
                Return m_dcInventoryOfflineID
            End Get
        End Property 'InventoryOfflineIDColumn


        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return m_dcComment
            End Get
        End Property 'CommentColumn


        Public ReadOnly Property CorrectionColumn() As DataColumn
            Get
                Return m_dcCorrection
            End Get
        End Property 'CorrectionColumn


        Public ReadOnly Property BIDPriceColumn() As DataColumn
            Get
                Return m_dcBIDPrice
            End Get
        End Property 'BIDPriceColumn


        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return m_dcSyncGuid
            End Get
        End Property 'SyncGuidColumn


        ''' <summary>
        ''' Returns the number of rows in Rows, including rows marked Deleted that are not yet
        ''' accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property 'Count


        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrPOD_ReceiptEntry
            Get
                ' Casts the row to the typed row class. An index outside 0 to Count - 1 throws
                ' from Rows.
                Return CType(Me.Rows(index), clsDrPOD_ReceiptEntry)
            End Get
        End Property 'Item



        Public Overloads Sub AddPOD_ReceiptEntryRow(ByVal row As clsDrPOD_ReceiptEntry)
            ' The row must come from this table's NewRow, because DataRowCollection.Add rejects a
            ' row that belongs to another table.
            Me.Rows.Add(row)
        End Sub 'AddPOD_ReceiptEntryRow


        Public Overloads Function AddPOD_ReceiptEntryRow(ByVal ID As Integer, _
                ByVal StoreID As Integer, _
                ByVal LinkID As Integer, _
                ByVal ReceiptID As Integer, _
                ByVal LineNumber As Integer, _
                ByVal EntryType As Integer, _
                ByVal EntryID As Integer, _
                ByVal ItemTaxID As Integer, _
                ByVal OrderNumber As String, _
                ByVal Description As String, _
                ByVal UOMID As Integer, _
                ByVal Quantity As Double, _
                ByVal QtyInvoiced As Double, _
                ByVal QtyPerUOM As Double, _
                ByVal UnitCost As Decimal, _
                ByVal LineDiscRate As Double, _
                ByVal UnitCostRMS As Decimal, _
                ByVal UnitCostInv As Decimal, _
                ByVal OrderEntryID As Integer, _
                ByVal InventoryOfflineID As Integer, _
                ByVal Comment As String, _
                ByVal Correction As Boolean, _
                ByVal BIDPrice As Boolean, _
                ByVal SyncGuid As Guid) As clsDrPOD_ReceiptEntry
            ' NewRow produces the typed row through the table's row factory, so the CType cast
            ' succeeds.
            Dim rowclsDrPOD_ReceiptEntry As clsDrPOD_ReceiptEntry = CType(Me.NewRow, clsDrPOD_ReceiptEntry)
            ' ItemArray is positional, so the 25 values must follow the table's column order,
            ' which is the order InitVars lists. The second slot, the DBTimeStamp position, is
            ' Nothing, and a Nothing entry in ItemArray leaves that column at its current default.
            Dim columnValuesArray() As Object = New Object() {ID, Nothing, StoreID, LinkID, ReceiptID, LineNumber, EntryType, EntryID, ItemTaxID, OrderNumber, Description, UOMID, Quantity, QtyInvoiced, QtyPerUOM, UnitCost, LineDiscRate, UnitCostRMS, UnitCostInv, OrderEntryID, InventoryOfflineID, Comment, Correction, BIDPrice, SyncGuid}
            ' Assigning ItemArray converts each value to its column's type. A value that does not
            ' fit its column throws here, before the row is added.
            rowclsDrPOD_ReceiptEntry.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrPOD_ReceiptEntry)
            Return rowclsDrPOD_ReceiptEntry
        End Function 'AddPOD_ReceiptEntryRow


        Public Overrides Function Clone() As DataTable
            ' Base Clone creates the copy through CreateInstance and copies the schema without the
            ' rows.
            Dim cln As clsDtPOD_ReceiptEntry = CType(MyBase.Clone(), clsDtPOD_ReceiptEntry)
            ' Without this call, the clone's column fields would not point at the clone's own
            ' column objects.
            cln.InitVars()
            Return cln
        End Function 'Clone


        Protected Overrides Function CreateInstance() As DataTable
            ' Returning the typed class keeps Clone and other DataTable copy operations producing
            ' clsDtPOD_ReceiptEntry rather than a plain DataTable.
            Return New clsDtPOD_ReceiptEntry
        End Function 'CreateInstance


        Friend Sub InitVars()
            ' Columns are looked up by name, so a renamed or missing column leaves its field
            ' Nothing instead of raising an error.
            Me.m_dcID = Columns("ID")
            Me.m_dcDBTimeStamp = Columns("DBTimeStamp")
            Me.m_dcStoreID = Columns("StoreID")
            Me.m_dcLinkID = Columns("LinkID")
            Me.m_dcReceiptID = Columns("ReceiptID")
            Me.m_dcLineNumber = Columns("LineNumber")
            Me.m_dcEntryType = Columns("EntryType")
            Me.m_dcEntryID = Columns("EntryID")
            Me.m_dcItemTaxID = Columns("ItemTaxID")
            Me.m_dcOrderNumber = Columns("OrderNumber")
            Me.m_dcDescription = Columns("Description")
            Me.m_dcUOMID = Columns("UOMID")
            Me.m_dcQuantity = Columns("Quantity")
            Me.m_dcQtyInvoiced = Columns("QtyInvoiced")
            Me.m_dcQtyPerUOM = Columns("QtyPerUOM")
            Me.m_dcUnitCost = Columns("UnitCost")
            Me.m_dcLineDiscRate = Columns("LineDiscRate")
            Me.m_dcUnitCostRMS = Columns("UnitCostRMS")
            Me.m_dcUnitCostInv = Columns("UnitCostInv")
            Me.m_dcOrderEntryID = Columns("OrderEntryID")
            Me.m_dcInventoryOfflineID = Columns("InventoryOfflineID")
            Me.m_dcComment = Columns("Comment")
            Me.m_dcCorrection = Columns("Correction")
            Me.m_dcBIDPrice = Columns("BIDPrice")
            Me.m_dcSyncGuid = Columns("SyncGuid")
        End Sub 'InitVars

    End Class 'clsDtPOD_ReceiptEntry

End Class 'clsDbPOD_ReceiptEntry
