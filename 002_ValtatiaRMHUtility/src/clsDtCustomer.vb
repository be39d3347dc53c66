' Defines a strongly typed DataTable for the Customer table, nested in clsDbCustomer, whose rows
' are clsDrCustomer objects. Sixty-three DataColumn references are cached in private fields and
' handed out by read-only properties. InitVars binds those fields to the table's columns by name,
' so it has to run once the columns exist; the serialization constructor and Clone both call it
' after the base class has rebuilt the schema. Rows come in either as ready-made clsDrCustomer
' objects or through the long AddCustomerRow overload, which packs its arguments into an ItemArray
' by position. Count and the default Item property give typed, index-based access to Rows.
Partial Friend NotInheritable Class clsDbCustomer

    Partial Friend Class clsDtCustomer
        Inherits TypedTableBase(Of clsDrCustomer)

#Region " Columns "
        ''' <summary>
        ''' Each field caches one DataColumn of this table, so the typed properties below return it
        ''' without a name lookup on every access. InitVars assigns them by column name, and a field
        ''' stays Nothing if no column of that name exists. The declaration order here is the same
        ''' as the value order in AddCustomerRow's array, so a new column has to be added at the
        ''' matching position in both places, in step with the table's column order.
        ''' </summary>
        Private m_dcAccountNumber As DataColumn
        Private m_dcAccountTypeID As DataColumn
        Private m_dcAddress2 As DataColumn
        Private m_dcAssessFinanceCharges As DataColumn
        Private m_dcCompany As DataColumn
        Private m_dcCountry As DataColumn
        Private m_dcCustomDate1 As DataColumn
        Private m_dcCustomDate2 As DataColumn
        Private m_dcCustomDate3 As DataColumn
        Private m_dcCustomDate4 As DataColumn
        Private m_dcCustomDate5 As DataColumn
        Private m_dcCustomNumber1 As DataColumn
        Private m_dcCustomNumber2 As DataColumn
        Private m_dcCustomNumber3 As DataColumn
        Private m_dcCustomNumber4 As DataColumn
        Private m_dcCustomNumber5 As DataColumn
        Private m_dcCustomText1 As DataColumn
        Private m_dcCustomText2 As DataColumn
        Private m_dcCustomText3 As DataColumn
        Private m_dcCustomText4 As DataColumn
        Private m_dcCustomText5 As DataColumn
        Private m_dcGlobalCustomer As DataColumn
        Private m_dcHQID As DataColumn
        Private m_dcLastStartingDate As DataColumn
        Private m_dcLastClosingDate As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcLimitPurchase As DataColumn
        Private m_dcLastClosingBalance As DataColumn
        Private m_dcPrimaryShipToID As DataColumn
        Private m_dcState As DataColumn
        Private m_dcStoreID As DataColumn
        ''' <summary>
        ''' AddCustomerRow takes ID as its 32nd value, so the caller supplies the key; nothing in
        ''' this class generates it.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcLayawayCustomer As DataColumn
        Private m_dcEmployee As DataColumn
        Private m_dcFirstName As DataColumn
        Private m_dcLastName As DataColumn
        Private m_dcAddress As DataColumn
        Private m_dcCity As DataColumn
        Private m_dcZip As DataColumn
        Private m_dcAccountBalance As DataColumn
        Private m_dcCreditLimit As DataColumn
        Private m_dcTotalSales As DataColumn
        Private m_dcAccountOpened As DataColumn
        Private m_dcLastVisit As DataColumn
        Private m_dcTotalVisits As DataColumn
        Private m_dcTotalSavings As DataColumn
        Private m_dcCurrentDiscount As DataColumn
        Private m_dcPriceLevel As DataColumn
        Private m_dcTaxExempt As DataColumn
        Private m_dcNotes As DataColumn
        Private m_dcTitle As DataColumn
        Private m_dcEmailAddress As DataColumn
        ''' <summary>
        ''' DBTimeStamp is the one column that AddCustomerRow has no parameter for, so its slot in
        ''' the value array is filled with Nothing.
        ''' </summary>
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcTaxNumber As DataColumn
        Private m_dcPictureName As DataColumn
        Private m_dcDefaultShippingServiceID As DataColumn
        Private m_dcPhoneNumber As DataColumn
        Private m_dcFaxNumber As DataColumn
        Private m_dcCashierID As DataColumn
        Private m_dcSalesRepID As DataColumn
        Private m_dcVouchers As DataColumn
        Private m_dcSyncGuid As DataColumn
        Private m_dcEncryptedPassword As DataColumn

#End Region


#Region " Constructors "

        '------------------------------------------------------------------------------------------------------------------------------------
        '   Name:       clsDtCustomer (New)
        '   Purpose:    Constructor
        '------------------------------------------------------------------------------------------------------------------------------------
        Public Sub New()
            ' Parameterless constructor that builds a full Customer table. It is also what
            ' CreateInstance returns, so base Clone relies on it.
            MyBase.New()
            ' The name is fixed as Customer, which is the same table the clsDbCustomer queries
            ' select from and delete from.
            Me.TableName = "Customer"
            ' BeginInit and EndInit bracket InitClass, so the schema setup counts as one
            ' initialization, and EndInit only finishes it after InitClass has returned.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub


        '------------------------------------------------------------------------------------------------------------------------------------
        '   Name:       clsDtCustomer (New)
        '   Purpose:    Constructor
        '------------------------------------------------------------------------------------------------------------------------------------
        Friend Sub New(ByVal table As DataTable)
            ' Builds an empty table that takes the name, prefix and minimum capacity of an
            ' existing table. Case sensitivity, locale and namespace are copied only where they
            ' differ from that table's DataSet. No columns or rows are copied. The source table
            ' must belong to a DataSet, because table.DataSet is dereferenced straight away and a
            ' standalone table raises NullReferenceException.
            MyBase.New()
            Me.TableName = table.TableName
            ' Only settings that override the DataSet's values are copied, so settings the source
            ' merely inherits from its DataSet are not pinned on this instance.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their culture names through ToString. For example, en-US
            ' against fi-FI differ, so the table's own locale is copied.
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub


        '------------------------------------------------------------------------------------------------------------------------------------
        '   Name:       clsDtCustomer (New)
        '   Purpose:    Constructor
        '------------------------------------------------------------------------------------------------------------------------------------
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' The base constructor restores the columns from the serialized data, but it does not
            ' fill the cached column fields of this subclass. InitVars rebinds them; without it
            ' every column property would return Nothing after deserialization.
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

#End Region


#Region " Properties "

        ''' <summary>
        ''' Returns the reference that InitVars cached. Like every property in this region, it does
        ''' no lookup and returns Nothing if the field was never bound.
        ''' </summary>
        Public ReadOnly Property AccountNumberColumn() As DataColumn
            Get
                Return Me.m_dcAccountNumber
            End Get
        End Property


        Public ReadOnly Property AccountTypeIDColumn() As DataColumn
            Get
                Return Me.m_dcAccountTypeID
            End Get
        End Property


        Public ReadOnly Property Address2Column() As DataColumn
            Get
                Return Me.m_dcAddress2
            End Get
        End Property


        Public ReadOnly Property AssessFinanceChargesColumn() As DataColumn
            Get
                Return Me.m_dcAssessFinanceCharges
            End Get
        End Property


        Public ReadOnly Property CompanyColumn() As DataColumn
            Get
                Return Me.m_dcCompany
            End Get
        End Property


        Public ReadOnly Property CountryColumn() As DataColumn
            Get
                Return Me.m_dcCountry
            End Get
        End Property


        Public ReadOnly Property CustomDate1Column() As DataColumn
            Get
                Return Me.m_dcCustomDate1
            End Get
        End Property


        Public ReadOnly Property CustomDate2Column() As DataColumn
            Get
                Return Me.m_dcCustomDate2
            End Get
        End Property


        Public ReadOnly Property CustomDate3Column() As DataColumn
            Get
                Return Me.m_dcCustomDate3
            End Get
        End Property


        Public ReadOnly Property CustomDate4Column() As DataColumn
            Get
                Return Me.m_dcCustomDate4
            End Get
        End Property


        Public ReadOnly Property CustomDate5Column() As DataColumn
            Get
                Return Me.m_dcCustomDate5
            End Get
        End Property


        Public ReadOnly Property CustomNumber1Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber1
            End Get
        End Property


        Public ReadOnly Property CustomNumber2Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber2
            End Get
        End Property


        Public ReadOnly Property CustomNumber3Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber3
            End Get
        End Property


        Public ReadOnly Property CustomNumber4Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber4
            End Get
        End Property


        Public ReadOnly Property CustomNumber5Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber5
            End Get
        End Property


        Public ReadOnly Property CustomText1Column() As DataColumn
            Get
                Return Me.m_dcCustomText1
            End Get
        End Property


        Public ReadOnly Property CustomText2Column() As DataColumn
            Get
                Return Me.m_dcCustomText2
            End Get
        End Property


        Public ReadOnly Property CustomText3Column() As DataColumn
            Get
                Return Me.m_dcCustomText3
            End Get
        End Property


        Public ReadOnly Property CustomText4Column() As DataColumn
            Get
                Return Me.m_dcCustomText4
            End Get
        End Property


        Public ReadOnly Property CustomText5Column() As DataColumn
            Get
                Return Me.m_dcCustomText5
            End Get
        End Property


        Public ReadOnly Property GlobalCustomerColumn() As DataColumn
            Get
                Return Me.m_dcGlobalCustomer
            End Get
        End Property


        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property


        Public ReadOnly Property LastStartingDateColumn() As DataColumn
            Get
                Return Me.m_dcLastStartingDate
            End Get
        End Property


        Public ReadOnly Property LastClosingDateColumn() As DataColumn
            Get
                Return Me.m_dcLastClosingDate
            End Get
        End Property


        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property


        Public ReadOnly Property LimitPurchaseColumn() As DataColumn
            Get
                Return Me.m_dcLimitPurchase
            End Get
        End Property


        Public ReadOnly Property LastClosingBalanceColumn() As DataColumn
            Get
                Return Me.m_dcLastClosingBalance
            End Get
        End Property


        Public ReadOnly Property PrimaryShipToIDColumn() As DataColumn
            Get
                Return Me.m_dcPrimaryShipToID
            End Get
        End Property


        Public ReadOnly Property StateColumn() As DataColumn
            Get
                Return Me.m_dcState
            End Get
        End Property


        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property


        ''' <summary>
        ''' Typed handle to the ID column. GetCustomerList also selects ID first, so code moving
        ''' rows between the two can match on this column.
        ''' </summary>
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property


        Public ReadOnly Property LayawayCustomerColumn() As DataColumn
            Get
                Return Me.m_dcLayawayCustomer
            End Get
        End Property


        Public ReadOnly Property EmployeeColumn() As DataColumn
            Get
                Return Me.m_dcEmployee
            End Get
        End Property


        Public ReadOnly Property FirstNameColumn() As DataColumn
            Get
                Return Me.m_dcFirstName
            End Get
        End Property


        Public ReadOnly Property LastNameColumn() As DataColumn
            Get
                Return Me.m_dcLastName
            End Get
        End Property


        Public ReadOnly Property AddressColumn() As DataColumn
            Get
                Return Me.m_dcAddress
            End Get
        End Property


        Public ReadOnly Property CityColumn() As DataColumn
            Get
                Return Me.m_dcCity
            End Get
        End Property


        Public ReadOnly Property ZipColumn() As DataColumn
            Get
                Return Me.m_dcZip
            End Get
        End Property


        Public ReadOnly Property AccountBalanceColumn() As DataColumn
            Get
                Return Me.m_dcAccountBalance
            End Get
        End Property


        Public ReadOnly Property CreditLimitColumn() As DataColumn
            Get
                Return Me.m_dcCreditLimit
            End Get
        End Property


        Public ReadOnly Property TotalSalesColumn() As DataColumn
            Get
                Return Me.m_dcTotalSales
            End Get
        End Property


        Public ReadOnly Property AccountOpenedColumn() As DataColumn
            Get
                Return Me.m_dcAccountOpened
            End Get
        End Property


        Public ReadOnly Property LastVisitColumn() As DataColumn
            Get
                Return Me.m_dcLastVisit
            End Get
        End Property


        Public ReadOnly Property TotalVisitsColumn() As DataColumn
            Get
                Return Me.m_dcTotalVisits
            End Get
        End Property


        Public ReadOnly Property TotalSavingsColumn() As DataColumn
            Get
                Return Me.m_dcTotalSavings
            End Get
        End Property


        Public ReadOnly Property CurrentDiscountColumn() As DataColumn
            Get
                Return Me.m_dcCurrentDiscount
            End Get
        End Property


        Public ReadOnly Property PriceLevelColumn() As DataColumn
            Get
                Return Me.m_dcPriceLevel
            End Get
        End Property


        Public ReadOnly Property TaxExemptColumn() As DataColumn
            Get
                Return Me.m_dcTaxExempt
            End Get
        End Property


        Public ReadOnly Property NotesColumn() As DataColumn
            Get
                Return Me.m_dcNotes
            End Get
        End Property


        Public ReadOnly Property TitleColumn() As DataColumn
            Get
                Return Me.m_dcTitle
            End Get
        End Property


        Public ReadOnly Property EmailAddressColumn() As DataColumn
            Get
                Return Me.m_dcEmailAddress
            End Get
        End Property


        ''' <summary>
        ''' Exposes the column that AddCustomerRow fills with Nothing, so a row added through that
        ''' overload never holds a caller-supplied value here.
        ''' </summary>
        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property


        Public ReadOnly Property TaxNumberColumn() As DataColumn
            Get
                Return Me.m_dcTaxNumber
            End Get
        End Property


        Public ReadOnly Property PictureNameColumn() As DataColumn
            Get
                Return Me.m_dcPictureName
            End Get
        End Property


        Public ReadOnly Property DefaultShippingServiceIDColumn() As DataColumn
            Get
                Return Me.m_dcDefaultShippingServiceID
            End Get
        End Property


        Public ReadOnly Property PhoneNumberColumn() As DataColumn
            Get
                Return Me.m_dcPhoneNumber
            End Get
        End Property


        Public ReadOnly Property FaxNumberColumn() As DataColumn
            Get
                Return Me.m_dcFaxNumber
            End Get
        End Property


        Public ReadOnly Property CashierIDColumn() As DataColumn
            Get
                Return Me.m_dcCashierID
            End Get
        End Property


        Public ReadOnly Property SalesRepIDColumn() As DataColumn
            Get
                Return Me.m_dcSalesRepID
            End Get
        End Property


        Public ReadOnly Property VouchersColumn() As DataColumn
            Get
                Return Me.m_dcVouchers
            End Get
        End Property


        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return Me.m_dcSyncGuid
            End Get
        End Property

        ''' <summary>
        ''' AddCustomerRow stores this column's value exactly as the string it is given; no
        ''' encryption or hashing takes place in this class.
        ''' </summary>
        Public ReadOnly Property EncryptedPasswordColumn() As DataColumn
            Get
                Return Me.m_dcEncryptedPassword
            End Get
        End Property
#End Region


        ''' <summary>
        ''' Reports Rows.Count. Rows in the Deleted state stay in that collection until
        ''' AcceptChanges removes them, so they are still counted. For example, 5 loaded rows with
        ''' one deleted still give 5.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property


        ''' <summary>
        ''' Casts the row at index to clsDrCustomer. An index outside 0 to Count minus 1 throws
        ''' IndexOutOfRangeException; for example, index 3 on a three-row table.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrCustomer
            Get
                Return CType(Me.Rows(index), clsDrCustomer)
            End Get
        End Property


        ''' <summary>
        ''' All four events use the CustomerRowChangeEventHandler delegate, paired as before and
        ''' after for changes and for deletions.
        ''' </summary>
        Public Event CustomerRowChanging As CustomerRowChangeEventHandler


        Public Event CustomerRowChanged As CustomerRowChangeEventHandler


        Public Event CustomerRowDeleting As CustomerRowChangeEventHandler


        Public Event CustomerRowDeleted As CustomerRowChangeEventHandler


        '------------------------------------------------------------------------------------------------------------------------------------
        '   Name:       AddCustomerRow
        '   Purpose:    Adds a row to the Customer table
        '------------------------------------------------------------------------------------------------------------------------------------
        Public Overloads Sub AddCustomerRow(ByVal row As clsDrCustomer)
            ' DataRowCollection.Add throws ArgumentException if the row already belongs to this
            ' table or to another one. The row should therefore come from this table's NewRow and
            ' not have been added yet.
            Me.Rows.Add(row)
        End Sub


        '------------------------------------------------------------------------------------------------------------------------------------
        '   Name:       AddCustomerRow
        '   Purpose:    Adds a row to the Customer table
        '------------------------------------------------------------------------------------------------------------------------------------
        Public Overloads Function AddCustomerRow(ByVal AccountNumber As String, ByVal AccountTypeID As Integer, ByVal Address2 As String, ByVal AssessFinanceCharges As Boolean, ByVal Company As String, ByVal Country As String, ByVal CustomDate1 As Date, ByVal CustomDate2 As Date, ByVal CustomDate3 As Date, ByVal CustomDate4 As Date, ByVal CustomDate5 As Date, ByVal CustomNumber1 As Double, ByVal CustomNumber2 As Double, ByVal CustomNumber3 As Double, ByVal CustomNumber4 As Double, ByVal CustomNumber5 As Double, ByVal CustomText1 As String, ByVal CustomText2 As String, ByVal CustomText3 As String, ByVal CustomText4 As String, ByVal CustomText5 As String, ByVal GlobalCustomer As Boolean, ByVal HQID As Integer, ByVal LastStartingDate As Date, ByVal LastClosingDate As Date, ByVal LastUpdated As Date, ByVal LimitPurchase As Boolean, ByVal LastClosingBalance As Decimal, ByVal PrimaryShipToID As Integer, ByVal State As String, ByVal StoreID As Integer, ByVal ID As Integer, ByVal LayawayCustomer As Boolean, ByVal Employee As Boolean, ByVal FirstName As String, ByVal LastName As String, ByVal Address As String, ByVal City As String, ByVal Zip As String, ByVal AccountBalance As Decimal, ByVal CreditLimit As Decimal, ByVal TotalSales As Decimal, ByVal AccountOpened As Date, ByVal LastVisit As Date, ByVal TotalVisits As Integer, ByVal TotalSavings As Decimal, ByVal CurrentDiscount As Single, ByVal PriceLevel As Short, ByVal TaxExempt As Boolean, ByVal Notes As String, ByVal Title As String, ByVal EmailAddress As String, ByVal TaxNumber As String, ByVal PictureName As String, ByVal DefaultShippingServiceID As Integer, ByVal PhoneNumber As String, ByVal FaxNumber As String, ByVal CashierID As Integer, ByVal SalesRepID As Integer, ByVal Vouchers As Decimal, ByVal SyncGuid As Guid, ByVal EncryptedPassword As String) As clsDrCustomer

            ' NewRow creates a detached row carrying this table's schema and default values.
            ' Nothing is in the table until Rows.Add below.
            Dim rowCustomer As clsDrCustomer = CType(Me.NewRow(), clsDrCustomer)
            ' Values are placed by position, so their order must follow the table's column order.
            ' The 53rd slot (index 52), between EmailAddress and TaxNumber, holds Nothing for
            ' DBTimeStamp; a Nothing element tells ItemArray that no value is supplied for that
            ' column. Date, numeric, Guid and Boolean arguments are value types, so they are boxed
            ' as given and can never arrive as DBNull.
            Dim columnValuesArray() As Object = New Object() {AccountNumber, AccountTypeID, Address2, AssessFinanceCharges, Company, Country, CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, GlobalCustomer, HQID, LastStartingDate, LastClosingDate, LastUpdated, LimitPurchase, LastClosingBalance, PrimaryShipToID, State, StoreID, ID, LayawayCustomer, Employee, FirstName, LastName, Address, City, Zip, AccountBalance, CreditLimit, TotalSales, AccountOpened, LastVisit, TotalVisits, TotalSavings, CurrentDiscount, PriceLevel, TaxExempt, Notes, Title, EmailAddress, Nothing, TaxNumber, PictureName, DefaultShippingServiceID, PhoneNumber, FaxNumber, CashierID, SalesRepID, Vouchers, SyncGuid, EncryptedPassword}

            ' ItemArray converts each value to its column's type. It throws if the array is longer
            ' than the column count or a value cannot be converted. The row is still detached at
            ' that point, so such a failure leaves the table unchanged.
            rowCustomer.ItemArray = columnValuesArray
            ' The row is added only after every value is set, so unique and non-null constraints
            ' are checked against the complete row rather than an empty one.
            Me.Rows.Add(rowCustomer)
            Return rowCustomer

        End Function


        '------------------------------------------------------------------------------------------------------------------------------------
        '   Name:       Clone
        '   Purpose:    Clone method
        '------------------------------------------------------------------------------------------------------------------------------------
        Public Overrides Function Clone() As DataTable
            ' Base Clone gets its new instance from CreateInstance, which is why the cast to
            ' clsDtCustomer succeeds. It then copies the schema but no rows.
            Dim cln As clsDtCustomer = CType(MyBase.Clone(), clsDtCustomer)
            ' Rebinds the clone's cached fields by name to the columns the clone itself now holds,
            ' so its typed properties match its own schema and not the source table's.
            cln.InitVars()
            Return cln
        End Function


        '------------------------------------------------------------------------------------------------------------------------------------
        '   Name:       CreateInstance
        '   Purpose:    Create Instance method
        '------------------------------------------------------------------------------------------------------------------------------------
        Protected Overrides Function CreateInstance() As DataTable
            ' Overriding this is what makes DataTable.Clone produce a clsDtCustomer instead of a
            ' plain DataTable.
            Return New clsDtCustomer()
        End Function


        ''' <summary>
        ''' Looks each column up by name in the base Columns collection. The string indexer of
        ''' DataColumnCollection returns Nothing for an unknown name instead of throwing, so a
        ''' missing column leaves its field, and its property, as Nothing. It has to run after the
        ''' columns exist, and calling it again just rereads the current columns.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcAccountNumber = MyBase.Columns("AccountNumber")
            Me.m_dcAccountTypeID = MyBase.Columns("AccountTypeID")
            Me.m_dcAddress2 = MyBase.Columns("Address2")
            Me.m_dcAssessFinanceCharges = MyBase.Columns("AssessFinanceCharges")
            Me.m_dcCompany = MyBase.Columns("Company")
            Me.m_dcCountry = MyBase.Columns("Country")
            Me.m_dcCustomDate1 = MyBase.Columns("CustomDate1")
            Me.m_dcCustomDate2 = MyBase.Columns("CustomDate2")
            Me.m_dcCustomDate3 = MyBase.Columns("CustomDate3")
            Me.m_dcCustomDate4 = MyBase.Columns("CustomDate4")
            Me.m_dcCustomDate5 = MyBase.Columns("CustomDate5")
            Me.m_dcCustomNumber1 = MyBase.Columns("CustomNumber1")
            Me.m_dcCustomNumber2 = MyBase.Columns("CustomNumber2")
            Me.m_dcCustomNumber3 = MyBase.Columns("CustomNumber3")
            Me.m_dcCustomNumber4 = MyBase.Columns("CustomNumber4")
            Me.m_dcCustomNumber5 = MyBase.Columns("CustomNumber5")
            Me.m_dcCustomText1 = MyBase.Columns("CustomText1")
            Me.m_dcCustomText2 = MyBase.Columns("CustomText2")
            Me.m_dcCustomText3 = MyBase.Columns("CustomText3")
            Me.m_dcCustomText4 = MyBase.Columns("CustomText4")
            Me.m_dcCustomText5 = MyBase.Columns("CustomText5")
            Me.m_dcGlobalCustomer = MyBase.Columns("GlobalCustomer")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcLastStartingDate = MyBase.Columns("LastStartingDate")
            Me.m_dcLastClosingDate = MyBase.Columns("LastClosingDate")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcLimitPurchase = MyBase.Columns("LimitPurchase")
            Me.m_dcLastClosingBalance = MyBase.Columns("LastClosingBalance")
            Me.m_dcPrimaryShipToID = MyBase.Columns("PrimaryShipToID")
            Me.m_dcState = MyBase.Columns("State")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            ' ID is bound here like any other column; nothing in this method makes it a key or
            ' sets constraints.
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcLayawayCustomer = MyBase.Columns("LayawayCustomer")
            Me.m_dcEmployee = MyBase.Columns("Employee")
            Me.m_dcFirstName = MyBase.Columns("FirstName")
            Me.m_dcLastName = MyBase.Columns("LastName")
            Me.m_dcAddress = MyBase.Columns("Address")
            Me.m_dcCity = MyBase.Columns("City")
            Me.m_dcZip = MyBase.Columns("Zip")
            Me.m_dcAccountBalance = MyBase.Columns("AccountBalance")
            Me.m_dcCreditLimit = MyBase.Columns("CreditLimit")
            Me.m_dcTotalSales = MyBase.Columns("TotalSales")
            Me.m_dcAccountOpened = MyBase.Columns("AccountOpened")
            Me.m_dcLastVisit = MyBase.Columns("LastVisit")
            Me.m_dcTotalVisits = MyBase.Columns("TotalVisits")
            Me.m_dcTotalSavings = MyBase.Columns("TotalSavings")
            Me.m_dcCurrentDiscount = MyBase.Columns("CurrentDiscount")
            Me.m_dcPriceLevel = MyBase.Columns("PriceLevel")
            Me.m_dcTaxExempt = MyBase.Columns("TaxExempt")
            Me.m_dcNotes = MyBase.Columns("Notes")
            Me.m_dcTitle = MyBase.Columns("Title")
            Me.m_dcEmailAddress = MyBase.Columns("EmailAddress")
            ' DBTimeStamp is bound the same way even though AddCustomerRow never supplies a value
            ' for it.
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcTaxNumber = MyBase.Columns("TaxNumber")
            Me.m_dcPictureName = MyBase.Columns("PictureName")
            Me.m_dcDefaultShippingServiceID = MyBase.Columns("DefaultShippingServiceID")
            Me.m_dcPhoneNumber = MyBase.Columns("PhoneNumber")
            Me.m_dcFaxNumber = MyBase.Columns("FaxNumber")
            Me.m_dcCashierID = MyBase.Columns("CashierID")
            Me.m_dcSalesRepID = MyBase.Columns("SalesRepID")
            Me.m_dcVouchers = MyBase.Columns("Vouchers")
            Me.m_dcSyncGuid = MyBase.Columns("SyncGuid")
            ' EncryptedPassword is the last name looked up, matching its position as the final
            ' value in AddCustomerRow's array.
            Me.m_dcEncryptedPassword = MyBase.Columns("EncryptedPassword")
        End Sub

    End Class

End Class
