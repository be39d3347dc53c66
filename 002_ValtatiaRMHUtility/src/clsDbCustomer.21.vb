' Defines a strongly typed in-memory customer table and its row class, both nested in
' clsDbCustomer. InitClass builds the column schema, and the table's NewRowFromBuilder override
' makes every row it creates a clsDrCustomer. Each row caches its owning table so that each typed
' property can index directly by DataColumn object. Nullable columns are read through a try/catch
' that turns a DBNull cast failure into a StrongTypingException and come with IsXNull/SetXNull
' helpers, while non-nullable columns are cast directly. Changes made through the setters pass
' through the table's OnRowChanging/OnRowChanged overrides, which re-raise them as typed Customer
' events.
Partial Friend NotInheritable Class clsDbCustomer

    Friend Partial Class clsDtCustomer
        Inherits Global.System.Data.TypedTableBase(Of clsDrCustomer)

        ''' <summary>
        ''' Creates and registers all 63 columns in one fixed sequence, so a column's ordinal is its
        ''' position here. For example, AccountNumber is 0, StoreID is 30, ID is 31 and
        ''' EncryptedPassword is 62, which is the index order used by ItemArray. Only 10 columns
        ''' allow DBNull: CustomDate1 to 5, LastStartingDate, LastClosingDate, Notes, DBTimeStamp
        ''' and EncryptedPassword. No column gets a DefaultValue, so a new row holds DBNull
        ''' everywhere, and Rows.Add throws NoNullAllowedException until each of the other 53
        ''' columns has been assigned.
        ''' </summary>
        Private Sub InitClass()
            ' Every column is built the same way: a name, a CLR data type, no expression, and
            ' MappingType.Element, which writes the value as a child element in DataSet XML. Each
            ' column object is also kept in a field so the row properties can index by object
            ' instead of by name.
            Me.m_dcAccountNumber = New Global.System.Data.DataColumn("AccountNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            ' Setting AllowDBNull to False here means that assigning Nothing or DBNull to
            ' AccountNumber on an attached row throws NoNullAllowedException, rather than storing
            ' an empty value.
            Me.m_dcAccountNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAccountNumber)
            Me.m_dcAccountTypeID = New Global.System.Data.DataColumn("AccountTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcAccountTypeID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAccountTypeID)
            Me.m_dcAddress2 = New Global.System.Data.DataColumn("Address2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcAddress2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAddress2)
            Me.m_dcAssessFinanceCharges = New Global.System.Data.DataColumn("AssessFinanceCharges", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcAssessFinanceCharges.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAssessFinanceCharges)
            Me.m_dcCompany = New Global.System.Data.DataColumn("Company", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCompany.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCompany)
            Me.m_dcCountry = New Global.System.Data.DataColumn("Country", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCountry.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCountry)
            ' The five CustomDate columns accept DBNull. This is why each one has
            ' IsCustomDateNNull/SetCustomDateNNull helpers on the row, and a getter that guards
            ' its cast.
            Me.m_dcCustomDate1 = New Global.System.Data.DataColumn("CustomDate1", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomDate1.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcCustomDate1)
            Me.m_dcCustomDate2 = New Global.System.Data.DataColumn("CustomDate2", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomDate2.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcCustomDate2)
            Me.m_dcCustomDate3 = New Global.System.Data.DataColumn("CustomDate3", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomDate3.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcCustomDate3)
            Me.m_dcCustomDate4 = New Global.System.Data.DataColumn("CustomDate4", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomDate4.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcCustomDate4)
            Me.m_dcCustomDate5 = New Global.System.Data.DataColumn("CustomDate5", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomDate5.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcCustomDate5)
            ' The custom numeric slots are Double and cannot be null, so a caller must supply a
            ' value such as 0 for each slot before the row can be added.
            Me.m_dcCustomNumber1 = New Global.System.Data.DataColumn("CustomNumber1", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomNumber1.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomNumber1)
            Me.m_dcCustomNumber2 = New Global.System.Data.DataColumn("CustomNumber2", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomNumber2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomNumber2)
            Me.m_dcCustomNumber3 = New Global.System.Data.DataColumn("CustomNumber3", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomNumber3.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomNumber3)
            Me.m_dcCustomNumber4 = New Global.System.Data.DataColumn("CustomNumber4", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomNumber4.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomNumber4)
            Me.m_dcCustomNumber5 = New Global.System.Data.DataColumn("CustomNumber5", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomNumber5.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomNumber5)
            Me.m_dcCustomText1 = New Global.System.Data.DataColumn("CustomText1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomText1.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomText1)
            Me.m_dcCustomText2 = New Global.System.Data.DataColumn("CustomText2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomText2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomText2)
            Me.m_dcCustomText3 = New Global.System.Data.DataColumn("CustomText3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomText3.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomText3)
            Me.m_dcCustomText4 = New Global.System.Data.DataColumn("CustomText4", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomText4.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomText4)
            Me.m_dcCustomText5 = New Global.System.Data.DataColumn("CustomText5", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCustomText5.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomText5)
            Me.m_dcGlobalCustomer = New Global.System.Data.DataColumn("GlobalCustomer", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcGlobalCustomer.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcGlobalCustomer)
            Me.m_dcHQID = New Global.System.Data.DataColumn("HQID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcHQID)
            ' LastStartingDate and LastClosingDate may be DBNull, but LastUpdated, added next,
            ' must always hold a Date.
            Me.m_dcLastStartingDate = New Global.System.Data.DataColumn("LastStartingDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLastStartingDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastStartingDate)
            Me.m_dcLastClosingDate = New Global.System.Data.DataColumn("LastClosingDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLastClosingDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastClosingDate)
            Me.m_dcLastUpdated = New Global.System.Data.DataColumn("LastUpdated", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcLimitPurchase = New Global.System.Data.DataColumn("LimitPurchase", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLimitPurchase.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLimitPurchase)
            Me.m_dcLastClosingBalance = New Global.System.Data.DataColumn("LastClosingBalance", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLastClosingBalance.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastClosingBalance)
            Me.m_dcPrimaryShipToID = New Global.System.Data.DataColumn("PrimaryShipToID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcPrimaryShipToID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPrimaryShipToID)
            Me.m_dcState = New Global.System.Data.DataColumn("State", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcState.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcState)
            Me.m_dcStoreID = New Global.System.Data.DataColumn("StoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            ' ID is placed after StoreID rather than first, so code that reads values by ordinal
            ' must use 31 for ID, not 0.
            Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcLayawayCustomer = New Global.System.Data.DataColumn("LayawayCustomer", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLayawayCustomer.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLayawayCustomer)
            Me.m_dcEmployee = New Global.System.Data.DataColumn("Employee", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcEmployee.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcEmployee)
            Me.m_dcFirstName = New Global.System.Data.DataColumn("FirstName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcFirstName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcFirstName)
            Me.m_dcLastName = New Global.System.Data.DataColumn("LastName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLastName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastName)
            Me.m_dcAddress = New Global.System.Data.DataColumn("Address", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcAddress.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAddress)
            Me.m_dcCity = New Global.System.Data.DataColumn("City", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCity.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCity)
            Me.m_dcZip = New Global.System.Data.DataColumn("Zip", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcZip.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcZip)
            Me.m_dcAccountBalance = New Global.System.Data.DataColumn("AccountBalance", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcAccountBalance.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAccountBalance)
            Me.m_dcCreditLimit = New Global.System.Data.DataColumn("CreditLimit", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCreditLimit.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCreditLimit)
            Me.m_dcTotalSales = New Global.System.Data.DataColumn("TotalSales", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTotalSales.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTotalSales)
            Me.m_dcAccountOpened = New Global.System.Data.DataColumn("AccountOpened", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcAccountOpened.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAccountOpened)
            Me.m_dcLastVisit = New Global.System.Data.DataColumn("LastVisit", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLastVisit.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastVisit)
            Me.m_dcTotalVisits = New Global.System.Data.DataColumn("TotalVisits", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTotalVisits.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTotalVisits)
            Me.m_dcTotalSavings = New Global.System.Data.DataColumn("TotalSavings", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTotalSavings.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTotalSavings)
            ' CurrentDiscount is Single and PriceLevel is Short, which are narrower than the
            ' Double and Integer columns around them. The row properties must use these exact
            ' types for the casts in their getters to succeed.
            Me.m_dcCurrentDiscount = New Global.System.Data.DataColumn("CurrentDiscount", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCurrentDiscount.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCurrentDiscount)
            Me.m_dcPriceLevel = New Global.System.Data.DataColumn("PriceLevel", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcPriceLevel.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPriceLevel)
            Me.m_dcTaxExempt = New Global.System.Data.DataColumn("TaxExempt", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTaxExempt.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxExempt)
            Me.m_dcNotes = New Global.System.Data.DataColumn("Notes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcNotes.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcNotes)
            Me.m_dcTitle = New Global.System.Data.DataColumn("Title", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTitle.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTitle)
            Me.m_dcEmailAddress = New Global.System.Data.DataColumn("EmailAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcEmailAddress.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcEmailAddress)
            ' DBTimeStamp holds a raw byte array and is one of the few nullable columns, so a
            ' freshly created row can be added without it.
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcTaxNumber = New Global.System.Data.DataColumn("TaxNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTaxNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxNumber)
            Me.m_dcPictureName = New Global.System.Data.DataColumn("PictureName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcPictureName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPictureName)
            Me.m_dcDefaultShippingServiceID = New Global.System.Data.DataColumn("DefaultShippingServiceID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDefaultShippingServiceID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDefaultShippingServiceID)
            Me.m_dcPhoneNumber = New Global.System.Data.DataColumn("PhoneNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcPhoneNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPhoneNumber)
            Me.m_dcFaxNumber = New Global.System.Data.DataColumn("FaxNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcFaxNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcFaxNumber)
            Me.m_dcCashierID = New Global.System.Data.DataColumn("CashierID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCashierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCashierID)
            Me.m_dcSalesRepID = New Global.System.Data.DataColumn("SalesRepID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcSalesRepID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSalesRepID)
            Me.m_dcVouchers = New Global.System.Data.DataColumn("Vouchers", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcVouchers.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcVouchers)
            ' SyncGuid is a non-nullable Guid, so each new row needs an explicit Guid before
            ' Rows.Add accepts it.
            Me.m_dcSyncGuid = New Global.System.Data.DataColumn("SyncGuid", GetType(Guid), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcSyncGuid.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSyncGuid)
            ' EncryptedPassword is the last column added and the only String column, besides
            ' Notes, that allows DBNull.
            Me.m_dcEncryptedPassword = New Global.System.Data.DataColumn("EncryptedPassword", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcEncryptedPassword.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcEncryptedPassword)
        End Sub

        ''' <summary>
        ''' NewRow calls the NewRowFromBuilder override below, so the CType cannot fail. The
        ''' returned row is detached and its columns are DBNull until the caller fills them and
        ''' passes the row to Rows.Add.
        ''' </summary>
        Public Function NewCustomerRow() As clsDrCustomer
            Return CType(Me.NewRow, clsDrCustomer)
        End Function

        ''' <summary>
        ''' DataTable calls this factory whenever it needs a row object, for NewRow, loads and
        ''' merges. Returning clsDrCustomer here is what makes the typed casts elsewhere in this
        ''' class valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New clsDrCustomer(builder)
        End Function

        ''' <summary>
        ''' Reports the row class to the DataTable base, which uses it when it creates typed row
        ''' arrays, so it must stay in step with NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrCustomer)
        End Function

        ''' <summary>
        ''' The base call comes first, so plain DataTable.RowChanged listeners run before the typed
        ''' CustomerRowChanged listeners. CustomerRowChangedEvent is the hidden delegate field that
        ''' VB creates for the event, and checking it avoids allocating event args when no handler
        ''' is attached. Each property setter on an attached row, outside BeginEdit, ends up here
        ''' with DataRowAction.Change.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.CustomerRowChangedEvent) Is Nothing) Then
                ' The base DataRow in e.Row is cast to clsDrCustomer, which always succeeds
                ' because NewRowFromBuilder only creates that type. e.Action is passed through
                ' unchanged, for example Add, Change or Commit.
                RaiseEvent CustomerRowChanged(Me, New clsDtCustomerRowChangeEventArgs(CType(e.Row, clsDrCustomer), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Runs before the change is applied. An exception thrown by a CustomerRowChanging handler
        ''' propagates back to the code that made the change, such as a setter or Rows.Add.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.CustomerRowChangingEvent) Is Nothing) Then
                RaiseEvent CustomerRowChanging(Me, New clsDtCustomerRowChangeEventArgs(CType(e.Row, clsDrCustomer), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' By the time this fires the row is in the Deleted state, so handlers that read its
        ''' current-version values through the typed properties get a
        ''' DeletedRowInaccessibleException. They can read the Original version instead.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.CustomerRowDeletedEvent) Is Nothing) Then
                RaiseEvent CustomerRowDeleted(Me, New clsDtCustomerRowChangeEventArgs(CType(e.Row, clsDrCustomer), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires before the deletion takes effect, while the row's values can still be read
        ''' normally through the typed properties.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.CustomerRowDeletingEvent) Is Nothing) Then
                RaiseEvent CustomerRowDeleting(Me, New clsDtCustomerRowChangeEventArgs(CType(e.Row, clsDrCustomer), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove detaches the row at once instead of marking it Deleted, so no pending delete
        ''' remains in the table for a later update to send. Use row.Delete instead when the
        ''' deletion must be tracked.
        ''' </summary>
        Public Sub RemoveCustomerRow(row As clsDrCustomer)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' The handler signature for the four typed Customer row events raised above, which carries
        ''' the row already cast to clsDrCustomer.
        ''' </summary>
        Public Delegate Sub CustomerRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtCustomerRowChangeEventArgs)

    End Class

    Friend Partial Class clsDrCustomer
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' DataTable calls this only through NewRowFromBuilder. The owning table is cast once and
        ''' cached, so each property can reach its column object without a lookup by name; the cast
        ''' holds because only clsDtCustomer creates these rows.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtCustomer = CType(Me.Table, clsDtCustomer)
        End Sub

        Public Property AccountNumber As String
            Get
                ' Non-nullable columns are cast with no guard. On a new row whose AccountNumber
                ' has not been set yet, the value is DBNull and CType throws a plain
                ' InvalidCastException.
                Return CType(Me(Me.m_dtCustomer.AccountNumberColumn), String)
            End Get
            Set(ByVal value As String)
                ' The indexer treats Nothing as DBNull, so setting AccountNumber to Nothing on an
                ' attached row throws NoNullAllowedException. Any accepted value raises the
                ' table's column and row change events, and through them CustomerRowChanging and
                ' CustomerRowChanged.
                Me(Me.m_dtCustomer.AccountNumberColumn) = value
            End Set
        End Property

        Public Property AccountTypeID As Integer
            Get
                ' CType to Integer succeeds only when the stored value is an Integer, which
                ' matches the column type set in InitClass. A DBNull value fails here with an
                ' InvalidCastException.
                Return CType(Me(Me.m_dtCustomer.AccountTypeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.AccountTypeIDColumn) = value
            End Set
        End Property

        Public Property Address2 As String
            Get
                Return CType(Me(Me.m_dtCustomer.Address2Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.Address2Column) = value
            End Set
        End Property

        Public Property AssessFinanceCharges As Boolean
            Get
                Return CType(Me(Me.m_dtCustomer.AssessFinanceChargesColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.AssessFinanceChargesColumn) = value
            End Set
        End Property

        Public Property Company As String
            Get
                Return CType(Me(Me.m_dtCustomer.CompanyColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CompanyColumn) = value
            End Set
        End Property

        Public Property Country As String
            Get
                Return CType(Me(Me.m_dtCustomer.CountryColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CountryColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable Date columns use a guarded getter. Date is a value type and cannot represent
        ''' DBNull, so the read either returns a real Date or throws.
        ''' </summary>
        Public Property CustomDate1 As Date
            Get
                ' For example, after SetCustomDate1Null, this CType on DBNull raises
                ' InvalidCastException, which the catch below rewraps with the column name and
                ' keeps the original as the inner exception.
                Try
                    Return CType(Me(Me.m_dtCustomer.CustomDate1Column), Date)
                Catch e As Global.System.InvalidCastException
                    ' Callers that want to avoid this exception should test IsCustomDate1Null
                    ' before reading the property.
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomDate1' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                ' Assigning any Date clears a previous null. A Date cannot express "no value", so
                ' SetCustomDate1Null is the only way back to DBNull.
                Me(Me.m_dtCustomer.CustomDate1Column) = value
            End Set
        End Property

        Public Function IsCustomDate1Null() As Boolean
            ' Checks the current value against DBNull without casting, so it is safe to call
            ' before the CustomDate1 getter, which would throw on the same value.
            Return Me.IsNull(Me.m_dtCustomer.CustomDate1Column)
        End Function

        Public Sub SetCustomDate1Null()
            ' Allowed only because this column was created with AllowDBNull set to True.
            ' Afterwards IsCustomDate1Null returns True, and the raised change events report
            ' DataRowAction.Change.
            Me(Me.m_dtCustomer.CustomDate1Column) = Global.System.Convert.DBNull
        End Sub

        Public Property CustomDate2 As Date
            Get
                Try
                    ' CustomDate2 to 5 repeat the CustomDate1 pattern exactly: a guarded cast, a
                    ' StrongTypingException when the value is DBNull, and a matching
                    ' IsNull/SetNull pair.
                    Return CType(Me(Me.m_dtCustomer.CustomDate2Column), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomDate2' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.CustomDate2Column) = value
            End Set
        End Property

        Public Function IsCustomDate2Null() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.CustomDate2Column)
        End Function

        Public Sub SetCustomDate2Null()
            Me(Me.m_dtCustomer.CustomDate2Column) = Global.System.Convert.DBNull
        End Sub

        Public Property CustomDate3 As Date
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.CustomDate3Column), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomDate3' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.CustomDate3Column) = value
            End Set
        End Property

        Public Function IsCustomDate3Null() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.CustomDate3Column)
        End Function

        Public Sub SetCustomDate3Null()
            Me(Me.m_dtCustomer.CustomDate3Column) = Global.System.Convert.DBNull
        End Sub

        Public Property CustomDate4 As Date
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.CustomDate4Column), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomDate4' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.CustomDate4Column) = value
            End Set
        End Property

        Public Function IsCustomDate4Null() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.CustomDate4Column)
        End Function

        Public Sub SetCustomDate4Null()
            Me(Me.m_dtCustomer.CustomDate4Column) = Global.System.Convert.DBNull
        End Sub

        Public Property CustomDate5 As Date
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.CustomDate5Column), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomDate5' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.CustomDate5Column) = value
            End Set
        End Property

        Public Function IsCustomDate5Null() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.CustomDate5Column)
        End Function

        Public Sub SetCustomDate5Null()
            Me(Me.m_dtCustomer.CustomDate5Column) = Global.System.Convert.DBNull
        End Sub

        Public Property CustomNumber1 As Double
            Get
                ' CustomNumber1 to 5 have no null helpers because InitClass makes them
                ' non-nullable, so this unguarded Double cast is expected to see a value on any
                ' row that has been added.
                Return CType(Me(Me.m_dtCustomer.CustomNumber1Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCustomer.CustomNumber1Column) = value
            End Set
        End Property

        Public Property CustomNumber2 As Double
            Get
                Return CType(Me(Me.m_dtCustomer.CustomNumber2Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCustomer.CustomNumber2Column) = value
            End Set
        End Property

        Public Property CustomNumber3 As Double
            Get
                Return CType(Me(Me.m_dtCustomer.CustomNumber3Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCustomer.CustomNumber3Column) = value
            End Set
        End Property

        Public Property CustomNumber4 As Double
            Get
                Return CType(Me(Me.m_dtCustomer.CustomNumber4Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCustomer.CustomNumber4Column) = value
            End Set
        End Property

        Public Property CustomNumber5 As Double
            Get
                Return CType(Me(Me.m_dtCustomer.CustomNumber5Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCustomer.CustomNumber5Column) = value
            End Set
        End Property

        Public Property CustomText1 As String
            Get
                ' CustomText columns are non-nullable Strings, so an empty string, not Nothing, is
                ' the way to leave one blank on an attached row.
                Return CType(Me(Me.m_dtCustomer.CustomText1Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CustomText1Column) = value
            End Set
        End Property

        Public Property CustomText2 As String
            Get
                Return CType(Me(Me.m_dtCustomer.CustomText2Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CustomText2Column) = value
            End Set
        End Property

        Public Property CustomText3 As String
            Get
                Return CType(Me(Me.m_dtCustomer.CustomText3Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CustomText3Column) = value
            End Set
        End Property

        Public Property CustomText4 As String
            Get
                Return CType(Me(Me.m_dtCustomer.CustomText4Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CustomText4Column) = value
            End Set
        End Property

        Public Property CustomText5 As String
            Get
                Return CType(Me(Me.m_dtCustomer.CustomText5Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CustomText5Column) = value
            End Set
        End Property

        Public Property GlobalCustomer As Boolean
            Get
                ' Boolean flag columns such as GlobalCustomer cannot be DBNull once a row is
                ' added, so this cast only fails on a detached row that was never assigned.
                Return CType(Me(Me.m_dtCustomer.GlobalCustomerColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.GlobalCustomerColumn) = value
            End Set
        End Property

        Public Property HQID As Integer
            Get
                ' HQID is read as a plain Integer with no null check, matching its AllowDBNull
                ' False setting in InitClass.
                Return CType(Me(Me.m_dtCustomer.HQIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.HQIDColumn) = value
            End Set
        End Property

        Public Property LastStartingDate As Date
            Get
                Try
                    ' LastStartingDate follows the same nullable pattern as the CustomDate
                    ' columns: test IsLastStartingDateNull before reading, or this rethrows as
                    ' StrongTypingException.
                    Return CType(Me(Me.m_dtCustomer.LastStartingDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LastStartingDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.LastStartingDateColumn) = value
            End Set
        End Property

        Public Function IsLastStartingDateNull() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.LastStartingDateColumn)
        End Function

        Public Sub SetLastStartingDateNull()
            Me(Me.m_dtCustomer.LastStartingDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property LastClosingDate As Date
            Get
                Try
                    ' The same guarded cast is used for LastClosingDate, the other nullable date
                    ' outside the CustomDate group.
                    Return CType(Me(Me.m_dtCustomer.LastClosingDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LastClosingDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.LastClosingDateColumn) = value
            End Set
        End Property

        Public Function IsLastClosingDateNull() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.LastClosingDateColumn)
        End Function

        Public Sub SetLastClosingDateNull()
            Me(Me.m_dtCustomer.LastClosingDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property LastUpdated As Date
            Get
                ' LastUpdated has no IsNull helper and no guard because its column disallows
                ' DBNull, so an unset value surfaces as a plain InvalidCastException.
                Return CType(Me(Me.m_dtCustomer.LastUpdatedColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.LastUpdatedColumn) = value
            End Set
        End Property

        Public Property LimitPurchase As Boolean
            Get
                Return CType(Me(Me.m_dtCustomer.LimitPurchaseColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.LimitPurchaseColumn) = value
            End Set
        End Property

        Public Property LastClosingBalance As Decimal
            Get
                ' LastClosingBalance is stored as Decimal. A setter value that is already Decimal
                ' keeps its exact precision, with no floating-point rounding.
                Return CType(Me(Me.m_dtCustomer.LastClosingBalanceColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.LastClosingBalanceColumn) = value
            End Set
        End Property

        Public Property PrimaryShipToID As Integer
            Get
                Return CType(Me(Me.m_dtCustomer.PrimaryShipToIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.PrimaryShipToIDColumn) = value
            End Set
        End Property

        Public Property State As String
            Get
                ' State is a non-nullable String column like the address fields, and it is read
                ' with a direct cast.
                Return CType(Me(Me.m_dtCustomer.StateColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.StateColumn) = value
            End Set
        End Property

        Public Property StoreID As Integer
            Get
                ' StoreID is the last typed property on this row; ID and the later columns are
                ' still addressed through their own column objects in InitClass order.
                Return CType(Me(Me.m_dtCustomer.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.StoreIDColumn) = value
            End Set
        End Property
    End Class

End Class
