' Ship-to address records are held in a typed ADO.NET table, clsDtShipTo, and its typed row,
' clsDrShipTo. The table creates eighteen columns and keeps each one in a field. Rows read and
' write their values through those cached column references. Rows come from NewRow, which goes
' through NewRowFromBuilder, and each row stores its owning table when it is built. InitVars binds
' the fields again by column name, and Clone calls it so the fields point at the clone's own
' columns. Row change and delete notifications are raised again as typed events that carry
' clsDtShipToRowChangeEventArgs.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data

Partial Friend NotInheritable Class clsDbShipTo

    Partial Friend Class clsDtShipTo
        Inherits TypedTableBase(Of clsDrShipTo)


        Public ReadOnly Property FaxNumberColumn As DataColumn
            Get
                Return m_dcFaxNumber
            End Get
        End Property

        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return m_dcSyncGuid
            End Get
        End Property

        ''' <summary>
        ''' Returns the size of Rows without filtering by RowState, so rows marked Deleted but not
        ''' yet accepted are still counted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer

            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside 0 to Count-1 throws from the Rows collection. The cast succeeds because
        ''' NewRowFromBuilder makes every row a clsDrShipTo.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As clsDrShipTo

            Get
                Return CType(Me.Rows(index), clsDrShipTo)
            End Get
        End Property

        ''' <summary>
        ''' The row must come from this table's NewRow and must not already be attached, otherwise
        ''' Rows.Add throws.
        ''' </summary>
        Public Overloads Sub AddShipToRow(row As clsDrShipTo)
            MyBase.Rows.Add(row)
        End Sub

        Public Overloads Function AddShipToRow(Address As String, Address2 As String, City As String, Company As String, Country As String, CustomerID As Integer, HQID As Integer, LastUpdated As Date, Name As String, State As String, StoreID As Integer, Zip As String, ID As Integer, EmailAddress As String, PhoneNumber As String, FaxNumber As String, SyncGuid As Guid) As clsDrShipTo
            Dim clsDrShipTo As clsDrShipTo = NewRow()
            ' The array order must match the column order set in InitClass. The 17 parameters fill
            ' 18 slots, and slot 13 (DBTimeStamp) is passed as Nothing, so that column takes its
            ' default value, DBNull. A Nothing string argument also falls back to DBNull, which
            ' the AllowDBNull=False columns reject.
            Dim columnValuesArray As Object() = New Object() {Address, Address2, City, Company, Country, CustomerID, HQID, LastUpdated, Name, State, StoreID, Zip, ID, Nothing, EmailAddress, PhoneNumber, FaxNumber, SyncGuid}
            clsDrShipTo.ItemArray = columnValuesArray
            MyBase.Rows.Add(clsDrShipTo)
            Return clsDrShipTo
        End Function

        Public Overrides Function Clone() As DataTable

            ' The base Clone builds the new table through CreateInstance, so the cast to
            ' clsDtShipTo holds. InitVars then points the cached fields at the clone's columns,
            ' not at this table's columns.
            Dim cln As clsDtShipTo = CType(MyBase.Clone(), clsDtShipTo)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable

            ' The base class calls this to create an empty table of the right derived type when it
            ' clones or copies.
            Return New clsDtShipTo()
        End Function

        ''' <summary>
        ''' Looks each column up by name, so each name here must match the one used in InitClass. A
        ''' name that is not found leaves its field Nothing, and any row property that uses that
        ''' field then fails.
        ''' </summary>
        Friend Sub InitVars()
            m_dcAddress = MyBase.Columns("Address")
            m_dcAddress2 = MyBase.Columns("Address2")
            m_dcCity = MyBase.Columns("City")
            m_dcCompany = MyBase.Columns("Company")
            m_dcCountry = MyBase.Columns("Country")
            m_dcCustomerID = MyBase.Columns("CustomerID")
            m_dcHQID = MyBase.Columns("HQID")
            m_dcLastUpdated = MyBase.Columns("LastUpdated")
            m_dcName = MyBase.Columns("Name")
            m_dcState = MyBase.Columns("State")
            m_dcStoreID = MyBase.Columns("StoreID")
            m_dcZip = MyBase.Columns("Zip")
            m_dcID = MyBase.Columns("ID")
            m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            m_dcEmailAddress = MyBase.Columns("EmailAddress")
            m_dcPhoneNumber = MyBase.Columns("PhoneNumber")
            m_dcFaxNumber = MyBase.Columns("FaxNumber")
            m_dcSyncGuid = MyBase.Columns("SyncGuid")
        End Sub

        ''' <summary>
        ''' The order of the Columns.Add calls sets the column ordinals that AddShipToRow's value
        ''' array depends on. DBTimeStamp is the only column that accepts DBNull; the other
        ''' seventeen have AllowDBNull set to False. MappingType.Element makes each column serialize
        ''' as an XML element.
        ''' </summary>
        Private Sub InitClass()
            m_dcAddress = New DataColumn("Address", GetType(String), Nothing, MappingType.Element)
            m_dcAddress.AllowDBNull = False
            MyBase.Columns.Add(m_dcAddress)

            m_dcAddress2 = New DataColumn("Address2", GetType(String), Nothing, MappingType.Element)
            m_dcAddress2.AllowDBNull = False
            MyBase.Columns.Add(m_dcAddress2)

            m_dcCity = New DataColumn("City", GetType(String), Nothing, MappingType.Element)
            m_dcCity.AllowDBNull = False
            MyBase.Columns.Add(m_dcCity)

            m_dcCompany = New DataColumn("Company", GetType(String), Nothing, MappingType.Element)
            m_dcCompany.AllowDBNull = False
            MyBase.Columns.Add(m_dcCompany)

            m_dcCountry = New DataColumn("Country", GetType(String), Nothing, MappingType.Element)
            m_dcCountry.AllowDBNull = False
            MyBase.Columns.Add(m_dcCountry)

            m_dcCustomerID = New DataColumn("CustomerID", GetType(Integer), Nothing, MappingType.Element)
            m_dcCustomerID.AllowDBNull = False
            MyBase.Columns.Add(m_dcCustomerID)

            m_dcHQID = New DataColumn("HQID", GetType(Integer), Nothing, MappingType.Element)
            m_dcHQID.AllowDBNull = False
            MyBase.Columns.Add(m_dcHQID)

            m_dcLastUpdated = New DataColumn("LastUpdated", GetType(Date), Nothing, MappingType.Element)
            m_dcLastUpdated.AllowDBNull = False
            MyBase.Columns.Add(m_dcLastUpdated)

            m_dcName = New DataColumn("Name", GetType(String), Nothing, MappingType.Element)
            m_dcName.AllowDBNull = False
            MyBase.Columns.Add(m_dcName)

            m_dcState = New DataColumn("State", GetType(String), Nothing, MappingType.Element)
            m_dcState.AllowDBNull = False
            MyBase.Columns.Add(m_dcState)

            m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, MappingType.Element)
            m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(m_dcStoreID)

            m_dcZip = New DataColumn("Zip", GetType(String), Nothing, MappingType.Element)
            m_dcZip.AllowDBNull = False
            MyBase.Columns.Add(m_dcZip)

            m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            m_dcID.AllowDBNull = False
            MyBase.Columns.Add(m_dcID)

            ' A byte array that may be null, and the one column AddShipToRow never fills;
            ' IsDBTimeStampNull and SetDBTimeStampNull on the row handle its null state.
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(m_dcDBTimeStamp)

            m_dcEmailAddress = New DataColumn("EmailAddress", GetType(String), Nothing, MappingType.Element)
            m_dcEmailAddress.AllowDBNull = False
            MyBase.Columns.Add(m_dcEmailAddress)

            m_dcPhoneNumber = New DataColumn("PhoneNumber", GetType(String), Nothing, MappingType.Element)
            m_dcPhoneNumber.AllowDBNull = False
            MyBase.Columns.Add(m_dcPhoneNumber)

            m_dcFaxNumber = New DataColumn("FaxNumber", GetType(String), Nothing, MappingType.Element)
            m_dcFaxNumber.AllowDBNull = False
            MyBase.Columns.Add(m_dcFaxNumber)

            m_dcSyncGuid = New DataColumn("SyncGuid", GetType(System.Guid), Nothing, MappingType.Element)
            m_dcSyncGuid.AllowDBNull = False
            MyBase.Columns.Add(m_dcSyncGuid)

        End Sub

        ''' <summary>
        ''' The new row is detached from the table; it only joins Rows when passed to
        ''' AddShipToRow(row).
        ''' </summary>
        Public Function NewShipToRow() As clsDrShipTo

            Return CType(NewRow(), clsDrShipTo)
        End Function

        ''' <summary>
        ''' DataTable.NewRow calls this, so every row the table creates is a clsDrShipTo. Without
        ''' it, the casts in NewShipToRow and Item would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow

            Return New clsDrShipTo(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row type it holds.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type

            Return GetType(clsDrShipTo)
        End Function

        Protected Overrides Sub OnRowChanged(e As DataRowChangeEventArgs)

            ' The base call runs first, so the untyped RowChanged subscribers are notified before
            ' the typed event. The backing-field check skips building the event arguments when no
            ' handler is attached.
            MyBase.OnRowChanged(e)

            If (Not (ShipToRowChangedEvent) Is Nothing) Then

                RaiseEvent ShipToRowChanged(Me, New clsDtShipToRowChangeEventArgs(CType(e.Row, clsDrShipTo), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(e As DataRowChangeEventArgs)

            ' Raised before a proposed change is applied, with the same order and no-subscriber
            ' skip as OnRowChanged.
            MyBase.OnRowChanging(e)

            If (Not (ShipToRowChangingEvent) Is Nothing) Then

                RaiseEvent ShipToRowChanging(Me, New clsDtShipToRowChangeEventArgs(CType(e.Row, clsDrShipTo), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(e As DataRowChangeEventArgs)

            ' Raised after a row has been marked Deleted; the typed row passed on is that deleted
            ' row.
            MyBase.OnRowDeleted(e)

            If (Not (ShipToRowDeletedEvent) Is Nothing) Then

                RaiseEvent ShipToRowDeleted(Me, New clsDtShipToRowChangeEventArgs(CType(e.Row, clsDrShipTo), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(e As DataRowChangeEventArgs)

            ' Raised before the delete takes effect, still following the base call.
            MyBase.OnRowDeleting(e)

            If (Not (ShipToRowDeletingEvent) Is Nothing) Then

                RaiseEvent ShipToRowDeleting(Me, New clsDtShipToRowChangeEventArgs(CType(e.Row, clsDrShipTo), e.Action))
            End If
        End Sub

        Public Sub RemoveShipToRow(row As clsDrShipTo)
            ' Rows.Remove acts like Delete followed by AcceptChanges. The row leaves the table at
            ' once and is not kept as a pending deletion for a later update.
            MyBase.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' The handler signature for the four typed row events raised above.
        ''' </summary>
        Public Delegate Sub ShipToRowChangeEventHandler(sender As Object, e As clsDtShipToRowChangeEventArgs)

    End Class


    ''' <summary>
    ''' A typed row that exposes each column as a property, reading and writing through the owning
    ''' table's cached column fields.
    ''' </summary>
    Friend Class clsDrShipTo
        Inherits DataRow

        ''' <summary>
        ''' Set once in the constructor so each property can reach the column fields without casting
        ''' Table every time.
        ''' </summary>
        Private m_dtShipTo As clsDtShipTo

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already attached the row to its table. This cast works because
            ' clsDtShipTo's NewRowFromBuilder is what creates these rows.
            m_dtShipTo = CType(Me.Table, clsDtShipTo)
        End Sub

        Public Property Address As String
            Get
                ' Unlike DBTimeStamp, no null wrapper or Is...Null helper exists here; the column
                ' relies on AllowDBNull being False.
                Return CType(Me(m_dtShipTo.AddressColumn), String)
            End Get
            Set
                ' Writing through the DataRow indexer on an attached row raises the table's
                ' RowChanging and RowChanged, so the overrides above fire for each property set.
                Me(m_dtShipTo.AddressColumn) = Value
            End Set
        End Property

        Public Property Address2 As String
            Get
                Return CType(Me(m_dtShipTo.Address2Column), String)
            End Get
            Set
                Me(m_dtShipTo.Address2Column) = Value
            End Set
        End Property

        Public Property City As String
            Get
                Return CType(Me(m_dtShipTo.CityColumn), String)
            End Get
            Set
                Me(m_dtShipTo.CityColumn) = Value
            End Set
        End Property

        Public Property Company As String
            Get
                Return CType(Me(m_dtShipTo.CompanyColumn), String)
            End Get
            Set
                Me(m_dtShipTo.CompanyColumn) = Value
            End Set
        End Property

        Public Property Country As String
            Get
                Return CType(Me(m_dtShipTo.CountryColumn), String)
            End Get
            Set
                Me(m_dtShipTo.CountryColumn) = Value
            End Set
        End Property

        Public Property CustomerID As Integer
            Get
                ' Unboxes the stored Integer; the column type set in InitClass guarantees the
                ' boxed value is an Integer.
                Return CType(Me(m_dtShipTo.CustomerIDColumn), Integer)
            End Get
            Set
                Me(m_dtShipTo.CustomerIDColumn) = Value
            End Set
        End Property

        Public Property HQID As Integer
            Get
                Return CType(Me(m_dtShipTo.HQIDColumn), Integer)
            End Get
            Set
                Me(m_dtShipTo.HQIDColumn) = Value
            End Set
        End Property

        Public Property LastUpdated As Date
            Get
                ' The Date column is non-null, so this cast reads whatever value was stored when
                ' the row was added.
                Return CType(Me(m_dtShipTo.LastUpdatedColumn), Date)
            End Get
            Set
                Me(m_dtShipTo.LastUpdatedColumn) = Value
            End Set
        End Property

        Public Property Name As String
            Get
                Return CType(Me(m_dtShipTo.NameColumn), String)
            End Get
            Set
                Me(m_dtShipTo.NameColumn) = Value
            End Set
        End Property

        Public Property State As String
            Get
                Return CType(Me(m_dtShipTo.StateColumn), String)
            End Get
            Set
                Me(m_dtShipTo.StateColumn) = Value
            End Set
        End Property

        Public Property StoreID As Integer
            Get
                Return CType(Me(m_dtShipTo.StoreIDColumn), Integer)
            End Get
            Set
                Me(m_dtShipTo.StoreIDColumn) = Value
            End Set
        End Property

        Public Property Zip As String
            Get
                Return CType(Me(m_dtShipTo.ZipColumn), String)
            End Get
            Set
                Me(m_dtShipTo.ZipColumn) = Value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(m_dtShipTo.IDColumn), Integer)
            End Get
            Set(value As Integer)
                Me(m_dtShipTo.IDColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp As Byte()
            Get
                Try
                    ' A DBNull value cannot be cast to Byte(). The resulting InvalidCastException
                    ' is rethrown as StrongTypingException, so callers should check
                    ' IsDBTimeStampNull before reading.
                    Return CType(Me(m_dtShipTo.DBTimeStampColumn), Byte())

                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)

                End Try

            End Get
            Set
                Me(m_dtShipTo.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            ' Lets callers test for DBNull without triggering the exception in the DBTimeStamp
            ' getter.
            Return Me.IsNull(m_dtShipTo.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' Storing DBNull is allowed only because this column's AllowDBNull is True; the same
            ' write on any other column would be rejected.
            Me(m_dtShipTo.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property EmailAddress() As String
            Get
                Return CType(Me(m_dtShipTo.EmailAddressColumn), String)
            End Get
            Set(value As String)
                Me(m_dtShipTo.EmailAddressColumn) = value
            End Set
        End Property

        Public Property PhoneNumber() As String
            Get
                Return CType(Me(m_dtShipTo.PhoneNumberColumn), String)
            End Get
            Set(value As String)
                Me(m_dtShipTo.PhoneNumberColumn) = value
            End Set
        End Property

        Public Property FaxNumber() As String
            Get
                Return CType(Me(m_dtShipTo.FaxNumberColumn), String)
            End Get
            Set(value As String)
                Me(m_dtShipTo.FaxNumberColumn) = value
            End Set
        End Property

        Public Property SyncGuid() As System.Guid
            Get
                ' Reads the stored value as a plain Object so it can be compared with Nothing
                ' before it is unboxed.
                Dim obj As System.Object = CType(Me(m_dtShipTo.SyncGuidColumn), System.Object)
                If obj Is Nothing Then
                    ' Returns Guid.Empty when the stored object is Nothing.
                    Return CType(System.Guid.Empty, System.Guid)
                End If
                ' Otherwise unboxes the stored Guid.
                Return CType(obj, System.Guid)
            End Get
            Set(value As Guid)
                Me(m_dtShipTo.SyncGuidColumn) = value
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Carries the typed row and its DataRowAction to handlers of the table's four ShipTo row
    ''' events.
    ''' </summary>
    Friend Class clsDtShipToRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrShipTo

        Private eventAction As DataRowAction

        ''' <summary>
        ''' Keeps a reference to the table's own row, not a copy, so handlers see the row's current
        ''' values and can change them.
        ''' </summary>
        Public Sub New(row As clsDrShipTo, action As DataRowAction)

            MyBase.New()
            eventRow = row
            eventAction = action
        End Sub

        Public ReadOnly Property Row As clsDrShipTo

            Get
                Return eventRow
            End Get
        End Property

        ''' <summary>
        ''' Reports the kind of change, such as Add, Change, Delete or Commit, as passed through
        ''' from the base event.
        ''' </summary>
        Public ReadOnly Property Action() As DataRowAction

            Get
                Return eventAction
            End Get
        End Property

    End Class
End Class
