' Gives typed, per-column access to a purchase-order worksheet header table, built on ADO.NET's
' DataTable and DataRow. The nested table type derives from TypedTableBase of the nested row type.
' Each row caches its owning table when it is built, so every property indexes the row by that
' table's column objects rather than by column name. Most columns pair a typed property with an
' IsXNull test and a SetXNull writer, and those getters turn a DBNull read into a
' StrongTypingException, so callers should test IsXNull before reading. Row change notifications
' are described by the delegate and the event-args type, which carry the affected row and its
' DataRowAction.
Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder


    Partial Friend Class clsDtWorksheetHeader_PurchaseOrder
        Inherits System.Data.TypedTableBase(Of clsDrWorksheetHeader_PurchaseOrder)

        ''' <summary>
        ''' Signature for handlers of row change notifications on this table; the arguments object
        ''' exposes the typed row and the DataRowAction that was applied to it.
        ''' </summary>
        Public Delegate Sub WorksheetHeader_PurchaseOrderRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtWorksheetHeader_PurchaseOrderRowChangeEventArgs)
    End Class

    ''' <summary>
    ''' Typed row for the header table; every property reads or writes through the base DataRow
    ''' indexer, so values land in the row's current version and take part in the table's normal
    ''' change tracking and events.
    ''' </summary>
    Friend Class clsDrWorksheetHeader_PurchaseOrder
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Owning table, cast once at construction so each accessor can reach the typed column
        ''' objects (IDColumn, PONumberColumn and so on) without repeating the cast on every read
        ''' and write.
        ''' </summary>
        Private m_dtWorksheetHeader_PurchaseOrder As clsDtWorksheetHeader_PurchaseOrder

        ''' <summary>
        ''' Friend, so rows are created through the DataTable's own row-building path, which
        ''' supplies the DataRowBuilder, rather than directly by callers.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The cast succeeds only when the row belongs to a clsDtWorksheetHeader_PurchaseOrder
            ' table; a row built for any other table type fails here with InvalidCastException,
            ' before any column accessor can run.
            m_dtWorksheetHeader_PurchaseOrder = CType(Me.Table, clsDtWorksheetHeader_PurchaseOrder)
        End Sub

        ''' <summary>
        ''' Key column, read with no null guard: if the cell holds DBNull, CType raises a plain
        ''' InvalidCastException instead of the StrongTypingException the guarded columns use.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtWorksheetHeader_PurchaseOrder.IDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable column: read IsWorksheetIDNull first, because the getter cannot return a
        ''' sentinel for a missing value.
        ''' </summary>
        Public Property WorksheetID() As Integer
            Get
                Try
                    ' CType of DBNull to Integer throws InvalidCastException, which the Catch
                    ' below rewraps with the column name and keeps the original as the inner
                    ' exception.
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.WorksheetIDColumn), Integer)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'WorksheetID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(m_dtWorksheetHeader_PurchaseOrder.WorksheetIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Compares the cell against DBNull via DataRow.IsNull, so it is the check to make before
        ''' calling the WorksheetID getter.
        ''' </summary>
        Public Function IsWorksheetIDNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.WorksheetIDColumn)
        End Function

        ''' <summary>
        ''' Writes Convert.DBNull, which is DBNull.Value; afterwards IsWorksheetIDNull returns True
        ''' and the WorksheetID getter throws StrongTypingException until a new value is assigned.
        ''' </summary>
        Public Sub SetWorksheetIDNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.WorksheetIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A missing string is DBNull, not Nothing or an empty string, so the getter throws rather
        ''' than returning Nothing. For example, after SetPONumberNull, IsPONumberNull gives True
        ''' and reading PONumber raises StrongTypingException.
        ''' </summary>
        Public Property PONumber() As String
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.PONumberColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'PONumber' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Assigning Nothing here is a different operation from SetPONumberNull, which
                ' writes DBNull explicitly; use SetPONumberNull to mark the column as empty.
                Me(m_dtWorksheetHeader_PurchaseOrder.PONumberColumn) = value
            End Set
        End Property

        Public Function IsPONumberNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.PONumberColumn)
        End Function

        Public Sub SetPONumberNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.PONumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Date is a value type, so a DBNull cell cannot be represented in the return value; the
        ''' guarded read is the only way to detect it short of IsDateCreatedNull.
        ''' </summary>
        Public Property DateCreated() As Date
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.DateCreatedColumn), Date)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DateCreated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(m_dtWorksheetHeader_PurchaseOrder.DateCreatedColumn) = value
            End Set
        End Property

        Public Function IsDateCreatedNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.DateCreatedColumn)
        End Function

        Public Sub SetDateCreatedNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.DateCreatedColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Square brackets are needed because To is a Visual Basic keyword; callers refer to it as
        ''' row.To or row.[To].
        ''' </summary>
        Public Property [To]() As String
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.ToColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'To' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(m_dtWorksheetHeader_PurchaseOrder.ToColumn) = value
            End Set
        End Property

        Public Function IsToNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.ToColumn)
        End Function

        Public Sub SetToNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.ToColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same guarded-string pattern as PONumber: check IsShipToNull first and clear the column
        ''' with SetShipToNull.
        ''' </summary>
        Public Property ShipTo() As String
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.ShipToColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'ShipTo' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(m_dtWorksheetHeader_PurchaseOrder.ShipToColumn) = value
            End Set
        End Property

        Public Function IsShipToNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.ShipToColumn)
        End Function

        Public Sub SetShipToNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.ShipToColumn) = System.Convert.DBNull
        End Sub

        Public Property Requisitioner() As String
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.RequisitionerColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'Requisitioner' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(m_dtWorksheetHeader_PurchaseOrder.RequisitionerColumn) = value
            End Set
        End Property

        Public Function IsRequisitionerNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.RequisitionerColumn)
        End Function

        Public Sub SetRequisitionerNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.RequisitionerColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String column with the same DBNull handling; the column object comes from the table
        ''' cached at construction.
        ''' </summary>
        Public Property ShipVia() As String
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.ShipViaColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'ShipVia' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(m_dtWorksheetHeader_PurchaseOrder.ShipViaColumn) = value
            End Set
        End Property

        Public Function IsShipViaNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.ShipViaColumn)
        End Function

        Public Sub SetShipViaNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.ShipViaColumn) = System.Convert.DBNull
        End Sub

        Public Property FOBPoint() As String
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.FOBPointColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'FOBPoint' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(m_dtWorksheetHeader_PurchaseOrder.FOBPointColumn) = value
            End Set
        End Property

        Public Function IsFOBPointNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.FOBPointColumn)
        End Function

        Public Sub SetFOBPointNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.FOBPointColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Setters store the value unchanged; any length or constraint checks are left to the
        ''' DataColumn definitions on the table.
        ''' </summary>
        Public Property Terms() As String
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.TermsColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'Terms' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(m_dtWorksheetHeader_PurchaseOrder.TermsColumn) = value
            End Set
        End Property

        Public Function IsTermsNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.TermsColumn)
        End Function

        Public Sub SetTermsNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.TermsColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' TaxRate is a Double while Shipping below is a Decimal, so arithmetic that mixes them
        ''' needs an explicit conversion.
        ''' </summary>
        Public Property TaxRate() As Double
            Get
                Try
                    ' CType unboxes the stored object to Double; a DBNull cell fails here and is
                    ' reported through the Catch as StrongTypingException.
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.TaxRateColumn), Double)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'TaxRate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(m_dtWorksheetHeader_PurchaseOrder.TaxRateColumn) = value
            End Set
        End Property

        Public Function IsTaxRateNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.TaxRateColumn)
        End Function

        Public Sub SetTaxRateNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.TaxRateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal column; a DBNull cell raises StrongTypingException, so test IsShippingNull
        ''' before totalling.
        ''' </summary>
        Public Property Shipping() As Decimal
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.ShippingColumn), Decimal)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'Shipping' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(m_dtWorksheetHeader_PurchaseOrder.ShippingColumn) = value
            End Set
        End Property

        Public Function IsShippingNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.ShippingColumn)
        End Function

        Public Sub SetShippingNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.ShippingColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Freight is typed as a String, unlike the numeric Shipping and OtherFees, so any numeric
        ''' use must parse it.
        ''' </summary>
        Public Property Freight() As String
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.FreightColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'Freight' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(m_dtWorksheetHeader_PurchaseOrder.FreightColumn) = value
            End Set
        End Property

        Public Function IsFreightNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.FreightColumn)
        End Function

        Public Sub SetFreightNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.FreightColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' No Try/Catch and no IsRequiredDateNull or SetRequiredDateNull: reading a DBNull cell
        ''' surfaces as a bare InvalidCastException from CType, and DBNull can only be written
        ''' through the base DataRow indexer.
        ''' </summary>
        Public Property RequiredDate() As Date
            Get
                Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.RequiredDateColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(m_dtWorksheetHeader_PurchaseOrder.RequiredDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Guarded string column like Remarks below; both follow the IsXNull and SetXNull pattern.
        ''' </summary>
        Public Property ConfirmingTo() As String
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.ConfirmingToColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'ConfirmingTo' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(m_dtWorksheetHeader_PurchaseOrder.ConfirmingToColumn) = value
            End Set
        End Property

        Public Function IsConfirmingToNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.ConfirmingToColumn)
        End Function

        Public Sub SetConfirmingToNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.ConfirmingToColumn) = System.Convert.DBNull
        End Sub

        Public Property Remarks() As String
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.RemarksColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'Remarks' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(m_dtWorksheetHeader_PurchaseOrder.RemarksColumn) = value
            End Set
        End Property

        Public Function IsRemarksNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.RemarksColumn)
        End Function

        Public Sub SetRemarksNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.RemarksColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Integer columns SupplierID and CurrencyID box the value on set and unbox it on get; a
        ''' DBNull cell throws on read, so check the matching IsXNull first.
        ''' </summary>
        Public Property SupplierID() As Integer
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.SupplierIDColumn), Integer)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'SupplierID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(m_dtWorksheetHeader_PurchaseOrder.SupplierIDColumn) = value
            End Set
        End Property

        Public Function IsSupplierIDNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.SupplierIDColumn)
        End Function

        Public Sub SetSupplierIDNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.SupplierIDColumn) = System.Convert.DBNull
        End Sub

        Public Property CurrencyID() As Integer
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.CurrencyIDColumn), Integer)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'CurrencyID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(m_dtWorksheetHeader_PurchaseOrder.CurrencyIDColumn) = value
            End Set
        End Property

        Public Function IsCurrencyIDNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.CurrencyIDColumn)
        End Function

        Public Sub SetCurrencyIDNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.CurrencyIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' ExchangeRate is a Double with its own null helpers; after SetExchangeRateNull the getter
        ''' throws until a value is written back.
        ''' </summary>
        Public Property ExchangeRate() As Double
            Get
                Try
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.ExchangeRateColumn), Double)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'ExchangeRate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(m_dtWorksheetHeader_PurchaseOrder.ExchangeRateColumn) = value
            End Set
        End Property

        Public Function IsExchangeRateNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.ExchangeRateColumn)
        End Function

        Public Sub SetExchangeRateNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.ExchangeRateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Holds a byte array; the getter returns the object stored in the cell after a cast, and
        ''' the null helpers treat an unset value as DBNull, not as an empty array.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    ' CType to Byte() throws InvalidCastException for DBNull, which is rewrapped
                    ' below like the other guarded columns.
                    Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.DBTimeStampColumn), Byte())
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(m_dtWorksheetHeader_PurchaseOrder.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(m_dtWorksheetHeader_PurchaseOrder.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Writing DBNull here makes IsDBTimeStampNull True, and the DBTimeStamp getter then throws
        ''' StrongTypingException.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(m_dtWorksheetHeader_PurchaseOrder.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Unguarded like ID and RequiredDate: there is no null test or null setter, and a DBNull
        ''' cell gives InvalidCastException on read.
        ''' </summary>
        Public Property OtherFees() As Decimal
            Get
                Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.OtherFeesColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(m_dtWorksheetHeader_PurchaseOrder.OtherFeesColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Unguarded Integer column; a DBNull cell makes the getter throw InvalidCastException
        ''' directly.
        ''' </summary>
        Public Property MasterPOID() As Integer
            Get
                Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.MasterPOIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtWorksheetHeader_PurchaseOrder.MasterPOIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Guid is a value type read with a direct CType, so a DBNull cell throws
        ''' InvalidCastException; there is no IsSyncGuidNull to test first.
        ''' </summary>
        Public Property SyncGuid() As System.Guid
            Get
                Return CType(Me(m_dtWorksheetHeader_PurchaseOrder.SyncGuidColumn), System.Guid)
            End Get
            Set(ByVal value As System.Guid)
                Me(m_dtWorksheetHeader_PurchaseOrder.SyncGuidColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Immutable payload for the row change delegate: both fields are set once in the constructor
    ''' and exposed read-only.
    ''' </summary>
    Friend Class clsDtWorksheetHeader_PurchaseOrderRowChangeEventArgs
        Inherits System.EventArgs

        Private eventRow As clsDrWorksheetHeader_PurchaseOrder
        Private eventAction As System.Data.DataRowAction

        ''' <summary>
        ''' Stores the row and action as given; a Nothing row is accepted here and passed on to
        ''' handlers unchanged.
        ''' </summary>
        Public Sub New(ByVal row As clsDrWorksheetHeader_PurchaseOrder, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' Returns the typed row the notification concerns, so handlers can use the typed
        ''' properties without casting.
        ''' </summary>
        Public ReadOnly Property Row() As clsDrWorksheetHeader_PurchaseOrder
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' DataRowAction tells handlers what happened to the row, for example Add, Change or
        ''' Delete.
        ''' </summary>
        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
