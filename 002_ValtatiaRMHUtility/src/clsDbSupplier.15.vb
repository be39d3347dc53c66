' Defines a strongly typed supplier table, its row type and the argument object its row events
' carry, all nested inside clsDbSupplier. InitClass builds the table's columns with their types
' and null rules. The table then creates clsDrSupplier rows through the DataTable row-builder
' overrides, and each row reaches its values through the typed table it caches when it is
' constructed. Row change and delete notifications go through the base DataTable handlers first
' and are then raised again as typed events that carry the row and its DataRowAction. Only
' DBTimeStamp and the five CustomDate columns accept DBNull, and those get Is…Null and Set…Null
' helpers next to their properties; every other column must hold a real value before a row joins
' the table.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbSupplier

#Region " Data Table Structures "

    Partial Friend Class clsDtSupplier
        Inherits TypedTableBase(Of clsDrSupplier)

        ''' <summary>
        ''' Each column is created, given its null rule and added to Columns, so the order of the
        ''' Add calls fixes every ordinal: Country is 0, HQID 1, DBTimeStamp 14 and SyncGuid 37, the
        ''' last of 38 columns. Code that reads or maps by position depends on this order, and
        ''' inserting a column in the middle shifts every later index. Every column has a Nothing
        ''' expression and MappingType.Element, so none is computed and each is written as an XML
        ''' element. A second call on the same table fails at the first Columns.Add, because a
        ''' column named Country already exists.
        ''' </summary>
        Private Sub InitClass()

            'Country
            m_dcCountry = New DataColumn("Country", GetType(System.String), Nothing, System.Data.MappingType.Element)
            ' With AllowDBNull False, a row still holding DBNull here is refused with a
            ' NoNullAllowedException when it is added to the table, for example a fresh row from
            ' NewSupplierRow that was never given a Country.
            m_dcCountry.AllowDBNull = False
            Columns.Add(m_dcCountry)

            'HQID
            m_dcHQID = New DataColumn("HQID", GetType(System.Int32), Nothing, _
                System.Data.MappingType.Element)
            ' HQID is a required Int32, so once a row is in the table, its HQID property can cast
            ' straight to Integer without a null check.
            m_dcHQID.AllowDBNull = False
            Columns.Add(m_dcHQID)

            'LastUpdated
            m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, _
                System.Data.MappingType.Element)
            ' LastUpdated is a required DateTime, unlike the CustomDate columns, so the row offers
            ' no null helper for it and every new row needs a date assigned.
            m_dcLastUpdated.AllowDBNull = False
            Columns.Add(m_dcLastUpdated)

            'State
            m_dcState = New DataColumn("State", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcState.AllowDBNull = False
            Columns.Add(m_dcState)

            'ID
            m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcID.AllowDBNull = False
            Columns.Add(m_dcID)

            'SupplierName
            m_dcSupplierName = New DataColumn("SupplierName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcSupplierName.AllowDBNull = False
            Columns.Add(m_dcSupplierName)

            'ContactName
            m_dcContactName = New DataColumn("ContactName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcContactName.AllowDBNull = False
            Columns.Add(m_dcContactName)

            'Address1
            m_dcAddress1 = New DataColumn("Address1", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcAddress1.AllowDBNull = False
            Columns.Add(m_dcAddress1)

            'Address2
            m_dcAddress2 = New DataColumn("Address2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcAddress2.AllowDBNull = False
            Columns.Add(m_dcAddress2)

            'City
            m_dcCity = New DataColumn("City", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcCity.AllowDBNull = False
            Columns.Add(m_dcCity)

            'Zip
            m_dcZip = New DataColumn("Zip", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcZip.AllowDBNull = False
            Columns.Add(m_dcZip)

            'EmailAddress
            m_dcEmailAddress = New DataColumn("EmailAddress", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcEmailAddress.AllowDBNull = False
            Columns.Add(m_dcEmailAddress)

            'WebPageAddress
            m_dcWebPageAddress = New DataColumn("WebPageAddress", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcWebPageAddress.AllowDBNull = False
            Columns.Add(m_dcWebPageAddress)

            'Code
            m_dcCode = New DataColumn("Code", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcCode.AllowDBNull = False
            Columns.Add(m_dcCode)

            'DBTimeStamp
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, _
                System.Data.MappingType.Element)
            ' DBTimeStamp is the first of the six columns that accept DBNull. It holds a byte
            ' array, and the row pairs its property with IsDBTimeStampNull and SetDBTimeStampNull
            ' so callers can test for a missing value instead of catching the cast failure.
            m_dcDBTimeStamp.AllowDBNull = True
            Columns.Add(m_dcDBTimeStamp)

            ' From here on every column follows the same create, set null rule, add pattern.
            ' AccountNumber lands at ordinal 15, right after DBTimeStamp.
            m_dcAccountNumber = New DataColumn("AccountNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcAccountNumber.AllowDBNull = False
            Columns.Add(m_dcAccountNumber)

            m_dcTaxNumber = New DataColumn("TaxNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcTaxNumber.AllowDBNull = False
            Columns.Add(m_dcTaxNumber)

            ' CurrencyID is the third required Int32, after HQID and ID, so it too must be
            ' assigned before the row is added.
            m_dcCurrencyID = New DataColumn("CurrencyID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcCurrencyID.AllowDBNull = False
            Columns.Add(m_dcCurrencyID)

            m_dcPhoneNumber = New DataColumn("PhoneNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcPhoneNumber.AllowDBNull = False
            Columns.Add(m_dcPhoneNumber)

            m_dcFaxNumber = New DataColumn("FaxNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcFaxNumber.AllowDBNull = False
            Columns.Add(m_dcFaxNumber)

            ' The five CustomText columns are required strings, so a caller with nothing to store
            ' must assign an empty string rather than leave them DBNull.
            m_dcCustomText1 = New DataColumn("CustomText1", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcCustomText1.AllowDBNull = False
            Columns.Add(m_dcCustomText1)

            m_dcCustomText2 = New DataColumn("CustomText2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcCustomText2.AllowDBNull = False
            Columns.Add(m_dcCustomText2)

            m_dcCustomText3 = New DataColumn("CustomText3", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcCustomText3.AllowDBNull = False
            Columns.Add(m_dcCustomText3)

            m_dcCustomText4 = New DataColumn("CustomText4", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcCustomText4.AllowDBNull = False
            Columns.Add(m_dcCustomText4)

            m_dcCustomText5 = New DataColumn("CustomText5", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcCustomText5.AllowDBNull = False
            Columns.Add(m_dcCustomText5)

            ' The CustomNumber columns are required Doubles, so an unused one still needs an
            ' explicit number such as 0 before the row can be added.
            m_dcCustomNumber1 = New DataColumn("CustomNumber1", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            m_dcCustomNumber1.AllowDBNull = False
            Columns.Add(m_dcCustomNumber1)

            m_dcCustomNumber2 = New DataColumn("CustomNumber2", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            m_dcCustomNumber2.AllowDBNull = False
            Columns.Add(m_dcCustomNumber2)

            m_dcCustomNumber3 = New DataColumn("CustomNumber3", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            m_dcCustomNumber3.AllowDBNull = False
            Columns.Add(m_dcCustomNumber3)

            m_dcCustomNumber4 = New DataColumn("CustomNumber4", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            m_dcCustomNumber4.AllowDBNull = False
            Columns.Add(m_dcCustomNumber4)

            m_dcCustomNumber5 = New DataColumn("CustomNumber5", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            m_dcCustomNumber5.AllowDBNull = False
            Columns.Add(m_dcCustomNumber5)

            ' Unlike the custom text and number columns, the CustomDate columns accept DBNull,
            ' which is how an unset date is stored; each gets Is and Set Null helpers on the row.
            m_dcCustomDate1 = New DataColumn("CustomDate1", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            m_dcCustomDate1.AllowDBNull = True
            Columns.Add(m_dcCustomDate1)

            m_dcCustomDate2 = New DataColumn("CustomDate2", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            m_dcCustomDate2.AllowDBNull = True
            Columns.Add(m_dcCustomDate2)

            m_dcCustomDate3 = New DataColumn("CustomDate3", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            m_dcCustomDate3.AllowDBNull = True
            Columns.Add(m_dcCustomDate3)

            m_dcCustomDate4 = New DataColumn("CustomDate4", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            m_dcCustomDate4.AllowDBNull = True
            Columns.Add(m_dcCustomDate4)

            m_dcCustomDate5 = New DataColumn("CustomDate5", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            m_dcCustomDate5.AllowDBNull = True
            Columns.Add(m_dcCustomDate5)

            ' Notes and Terms go back to the required-string rule, so both need at least an empty
            ' string on a new row.
            m_dcNotes = New DataColumn("Notes", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcNotes.AllowDBNull = False
            Columns.Add(m_dcNotes)

            m_dcTerms = New DataColumn("Terms", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcTerms.AllowDBNull = False
            Columns.Add(m_dcTerms)

            ' SyncGuid is a required System.Guid and the last column, so a new row needs a Guid
            ' assigned; leaving it at DBNull blocks the add.
            m_dcSyncGuid = New DataColumn("SyncGuid", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
            m_dcSyncGuid.AllowDBNull = False
            Columns.Add(m_dcSyncGuid)

        End Sub

        ''' <summary>
        ''' Calls the base NewRow, which builds the row through NewRowFromBuilder, so the cast to
        ''' clsDrSupplier holds. The row comes back detached: it has the table's schema but is not
        ''' in Rows until a caller adds it. Columns without a DefaultValue start as DBNull.
        ''' </summary>
        Public Function NewSupplierRow() As clsDrSupplier
            Return CType(Me.NewRow(), clsDrSupplier)
        End Function

        ''' <summary>
        ''' DataTable calls this whenever it needs a new row, including for NewRow, loading and
        ''' merging, which is what makes its rows clsDrSupplier instances. If this returned a plain
        ''' DataRow, every typed cast in this file would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrSupplier(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which type its row arrays hold. It must name the same type that
        ''' NewRowFromBuilder creates.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrSupplier)
        End Function

        ''' <summary>
        ''' The base handler runs first, so ordinary RowChanged subscribers are notified before
        ''' SupplierRowChanged fires. The cast of e.Row holds because this table builds only
        ''' clsDrSupplier rows. e.Action tells handlers whether the row was added, changed,
        ''' committed or rolled back.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent SupplierRowChanged(Me, New clsDtSupplierRowChangeEventArgs(CType(e.Row, clsDrSupplier), e.Action))
        End Sub

        ''' <summary>
        ''' This fires before a change is applied. An exception thrown by a SupplierRowChanging
        ''' handler propagates out of the edit, and the change does not take effect.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent SupplierRowChanging(Me, New clsDtSupplierRowChangeEventArgs(CType(e.Row, clsDrSupplier), e.Action))
        End Sub

        ''' <summary>
        ''' This fires after the row is marked Deleted, so reading columns of e.Row through the
        ''' typed properties, which use the current version, throws DeletedRowInaccessibleException.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent SupplierRowDeleted(Me, New clsDtSupplierRowChangeEventArgs(CType(e.Row, clsDrSupplier), e.Action))
        End Sub

        ''' <summary>
        ''' This fires before the delete, while the row's values can still be read through its typed
        ''' properties.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent SupplierRowDeleting(Me, New clsDtSupplierRowChangeEventArgs(CType(e.Row, clsDrSupplier), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once instead of marking it Deleted,
        ''' so a later data-adapter update has no pending delete for it, whereas the row's own
        ''' Delete leaves a Deleted row an update can send. It still raises the Deleting and Deleted
        ''' notifications above. A row that does not belong to this table makes Remove throw.
        ''' </summary>
        Public Sub RemoveSupplierRow(ByVal row As clsDrSupplier)
            Me.Rows.Remove(row)
        End Sub


        ''' <summary>
        ''' The signature for the typed row events. The four overrides above pass Me, the table, as
        ''' sender, and pass a clsDtSupplierRowChangeEventArgs holding the typed row and its action.
        ''' </summary>
        Public Delegate Sub SupplierRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtSupplierRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' Each property reads or writes one column by its DataColumn object. Getters cast the stored
    ''' Object to the property type, and setters go through the DataRow indexer, so column type
    ''' checks, null rules and change events apply to every assignment. For a required column, a
    ''' getter that meets DBNull throws InvalidCastException directly, while the six nullable
    ''' columns wrap that failure in StrongTypingException.
    ''' </summary>
    Friend Class clsDrSupplier
        Inherits DataRow

        ''' <summary>
        ''' The typed table is cached once so that every accessor can reach its column objects
        ''' without casting Me.Table again.
        ''' </summary>
        Private m_dtSupplier As clsDtSupplier

        ''' <summary>
        ''' Only the DataTable machinery supplies a DataRowBuilder, so rows come into being through
        ''' NewRowFromBuilder rather than through direct construction.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' This runs after MyBase.New, because the builder is what sets Me.Table. A row built
            ' for a table of another type would fail here with InvalidCastException.
            m_dtSupplier = CType(Me.Table, clsDtSupplier)
        End Sub


        Public Property Country() As String
            Get
                ' This reads the current version of the value. On a detached row never given a
                ' Country, the CType from DBNull to String throws InvalidCastException, because
                ' this getter has no null wrapper.
                Return CType(Me(m_dtSupplier.CountryColumn), String)
            End Get
            Set(ByVal value As String)
                ' On a row in the table outside BeginEdit, this assignment raises the changing and
                ' changed events with action Change. Inside an edit, RowChanged waits for EndEdit.
                Me(m_dtSupplier.CountryColumn) = value
            End Set
        End Property

        Public Property HQID() As Integer
            Get
                ' The column is Int32, so the CType only unboxes the stored value; it fails only
                ' when the value is DBNull.
                Return CType(Me(m_dtSupplier.HQIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtSupplier.HQIDColumn) = value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                ' The value is returned exactly as stored, with no time-zone conversion or
                ' rounding applied by this property.
                Return CType(Me(m_dtSupplier.LastUpdatedColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(m_dtSupplier.LastUpdatedColumn) = value
            End Set
        End Property

        Public Property State() As String
            Get
                Return CType(Me(m_dtSupplier.StateColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.StateColumn) = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                ' ID is read like HQID, and the getter throws InvalidCastException on a row where
                ' ID was never set.
                Return CType(Me(m_dtSupplier.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtSupplier.IDColumn) = value
            End Set
        End Property

        Public Property SupplierName() As String
            Get
                Return CType(Me(m_dtSupplier.SupplierNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.SupplierNameColumn) = value
            End Set
        End Property

        Public Property ContactName() As String
            Get
                Return CType(Me(m_dtSupplier.ContactNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.ContactNameColumn) = value
            End Set
        End Property

        Public Property Address1() As String
            Get
                Return CType(Me(m_dtSupplier.Address1Column), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.Address1Column) = value
            End Set
        End Property

        Public Property Address2() As String
            Get
                Return CType(Me(m_dtSupplier.Address2Column), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.Address2Column) = value
            End Set
        End Property

        Public Property City() As String
            Get
                Return CType(Me(m_dtSupplier.CityColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.CityColumn) = value
            End Set
        End Property

        Public Property Zip() As String
            Get
                Return CType(Me(m_dtSupplier.ZipColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.ZipColumn) = value
            End Set
        End Property

        Public Property EmailAddress() As String
            Get
                Return CType(Me(m_dtSupplier.EmailAddressColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.EmailAddressColumn) = value
            End Set
        End Property

        Public Property WebPageAddress() As String
            Get
                Return CType(Me(m_dtSupplier.WebPageAddressColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.WebPageAddressColumn) = value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return CType(Me(m_dtSupplier.CodeColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.CodeColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The getter wraps the cast: when the column holds DBNull, CType to Byte() throws
        ''' InvalidCastException, which is thrown again as StrongTypingException. Calling
        ''' IsDBTimeStampNull first avoids the exception.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(m_dtSupplier.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    ' The original cast failure is kept as the inner exception, so the underlying
                    ' conversion error can still be inspected.
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(m_dtSupplier.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' IsNull tests the current value against DBNull. It returns True for a fresh row whose
        ''' stamp was never set.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(m_dtSupplier.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Convert.DBNull is the same object as DBNull.Value. Writing it is how the typed API
        ''' clears the stamp, since the property setter takes a Byte().
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(m_dtSupplier.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property AccountNumber() As String
            Get
                Return CType(Me(m_dtSupplier.AccountNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.AccountNumberColumn) = value
            End Set
        End Property

        Public Property TaxNumber() As String
            Get
                Return CType(Me(m_dtSupplier.TaxNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.TaxNumberColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' CurrencyID is required, so this getter casts without a null check, as HQID and ID do.
        ''' </summary>
        Public Property CurrencyID() As Integer
            Get
                Return CType(Me(m_dtSupplier.CurrencyIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtSupplier.CurrencyIDColumn) = value
            End Set
        End Property

        Public Property PhoneNumber() As String
            Get
                Return CType(Me(m_dtSupplier.PhoneNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.PhoneNumberColumn) = value
            End Set
        End Property

        Public Property FaxNumber() As String
            Get
                Return CType(Me(m_dtSupplier.FaxNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.FaxNumberColumn) = value
            End Set
        End Property

        Public Property CustomText1() As String
            Get
                Return CType(Me(m_dtSupplier.CustomText1Column), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.CustomText1Column) = value
            End Set
        End Property

        Public Property CustomText2() As String
            Get
                Return CType(Me(m_dtSupplier.CustomText2Column), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.CustomText2Column) = value
            End Set
        End Property

        Public Property CustomText3() As String
            Get
                Return CType(Me(m_dtSupplier.CustomText3Column), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.CustomText3Column) = value
            End Set
        End Property

        Public Property CustomText4() As String
            Get
                Return CType(Me(m_dtSupplier.CustomText4Column), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.CustomText4Column) = value
            End Set
        End Property

        Public Property CustomText5() As String
            Get
                Return CType(Me(m_dtSupplier.CustomText5Column), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.CustomText5Column) = value
            End Set
        End Property

        ''' <summary>
        ''' The column is a required Double, so the cast simply unboxes. An unused custom number
        ''' reads back as whatever the caller stored, such as 0.
        ''' </summary>
        Public Property CustomNumber1() As Double
            Get
                Return CType(Me(m_dtSupplier.CustomNumber1Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(m_dtSupplier.CustomNumber1Column) = value
            End Set
        End Property

        Public Property CustomNumber2() As Double
            Get
                Return CType(Me(m_dtSupplier.CustomNumber2Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(m_dtSupplier.CustomNumber2Column) = value
            End Set
        End Property

        Public Property CustomNumber3() As Double
            Get
                Return CType(Me(m_dtSupplier.CustomNumber3Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(m_dtSupplier.CustomNumber3Column) = value
            End Set
        End Property

        Public Property CustomNumber4() As Double
            Get
                Return CType(Me(m_dtSupplier.CustomNumber4Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(m_dtSupplier.CustomNumber4Column) = value
            End Set
        End Property

        Public Property CustomNumber5() As Double
            Get
                Return CType(Me(m_dtSupplier.CustomNumber5Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(m_dtSupplier.CustomNumber5Column) = value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as DBTimeStamp: a DBNull date throws StrongTypingException. Code reading an
        ''' optional date checks IsCustomDate1Null first. For a supplier with no date stored, that
        ''' check returns True and the property is never read.
        ''' </summary>
        Public Property CustomDate1() As Date
            Get
                Try
                    Return CType(Me(m_dtSupplier.CustomDate1Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate1' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(m_dtSupplier.CustomDate1Column) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns True when the first custom date holds DBNull, which is the only state in which
        ''' the CustomDate1 getter throws.
        ''' </summary>
        Public Function IsCustomDate1Null() As Boolean
            Return Me.IsNull(m_dtSupplier.CustomDate1Column)
        End Function

        ''' <summary>
        ''' Clears the date to DBNull. The Date-typed setter cannot do this, because a Date value is
        ''' never null.
        ''' </summary>
        Public Sub SetCustomDate1Null()
            Me(m_dtSupplier.CustomDate1Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same null handling as CustomDate1, for the second custom date column.
        ''' </summary>
        Public Property CustomDate2() As Date
            Get
                Try
                    Return CType(Me(m_dtSupplier.CustomDate2Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate2' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(m_dtSupplier.CustomDate2Column) = value
            End Set
        End Property

        ''' <summary>
        ''' Guards the CustomDate2 getter in the same way.
        ''' </summary>
        Public Function IsCustomDate2Null() As Boolean
            Return Me.IsNull(m_dtSupplier.CustomDate2Column)
        End Function

        Public Sub SetCustomDate2Null()
            Me(m_dtSupplier.CustomDate2Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same null handling as CustomDate1, for the third custom date column.
        ''' </summary>
        Public Property CustomDate3() As Date
            Get
                Try
                    Return CType(Me(m_dtSupplier.CustomDate3Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate3' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(m_dtSupplier.CustomDate3Column) = value
            End Set
        End Property

        Public Function IsCustomDate3Null() As Boolean
            Return Me.IsNull(m_dtSupplier.CustomDate3Column)
        End Function

        Public Sub SetCustomDate3Null()
            Me(m_dtSupplier.CustomDate3Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same null handling as CustomDate1, for the fourth custom date column.
        ''' </summary>
        Public Property CustomDate4() As Date
            Get
                Try
                    Return CType(Me(m_dtSupplier.CustomDate4Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate4' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(m_dtSupplier.CustomDate4Column) = value
            End Set
        End Property

        Public Function IsCustomDate4Null() As Boolean
            Return Me.IsNull(m_dtSupplier.CustomDate4Column)
        End Function

        Public Sub SetCustomDate4Null()
            Me(m_dtSupplier.CustomDate4Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same null handling as CustomDate1, for the fifth and last custom date column.
        ''' </summary>
        Public Property CustomDate5() As Date
            Get
                Try
                    Return CType(Me(m_dtSupplier.CustomDate5Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate5' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(m_dtSupplier.CustomDate5Column) = value
            End Set
        End Property

        Public Function IsCustomDate5Null() As Boolean
            Return Me.IsNull(m_dtSupplier.CustomDate5Column)
        End Function

        Public Sub SetCustomDate5Null()
            Me(m_dtSupplier.CustomDate5Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Notes is a required string, so the getter casts without a null check and throws
        ''' InvalidCastException on a row where it was never set.
        ''' </summary>
        Public Property Notes() As String
            Get
                Return CType(Me(m_dtSupplier.NotesColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.NotesColumn) = value
            End Set
        End Property

        Public Property Terms() As String
            Get
                Return CType(Me(m_dtSupplier.TermsColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtSupplier.TermsColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' A DBNull here makes the cast to Guid throw InvalidCastException. On a row already in the
        ''' table, the column's AllowDBNull rule normally prevents that.
        ''' </summary>
        Public Property SyncGuid() As Guid
            Get
                Return CType(Me(m_dtSupplier.SyncGuidColumn), Guid)
            End Get
            Set(ByVal value As Guid)
                Me(m_dtSupplier.SyncGuidColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Event data for the typed row events. It holds the row and the DataRowAction captured when
    ''' the event was raised, and exposes both read-only so handlers cannot replace them.
    ''' </summary>
    Friend Class clsDtSupplierRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrSupplier
        Private eventAction As DataRowAction

        ''' <summary>
        ''' A new instance is created for each event by the four overrides. The action, such as Add,
        ''' Change, Delete or Commit, comes straight from the base event arguments.
        ''' </summary>
        Public Sub New(ByVal row As clsDrSupplier, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' Returns the same row instance that raised the event. For a Deleted event, that row's
        ''' current values can no longer be read.
        ''' </summary>
        Public ReadOnly Property Row() As clsDrSupplier
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' Lets one handler tell an add from a change, commit or rollback without comparing row
        ''' states itself.
        ''' </summary>
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

#End Region ' Data Table Structures

End Class
