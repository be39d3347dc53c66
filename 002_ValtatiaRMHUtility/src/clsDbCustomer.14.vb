' Reads rows from the Customer table over a caller-supplied SqlConnection and returns them either
' as a typed table (clsDtCustomer) or inside a typed dataset (clsDsCustomer). Every method selects
' the same fixed column list. The methods differ in how they narrow the rows: equality tests built
' from SqlParameter names, LIKE tests for string-valued parameters, a single ID match, or no
' filter. The Sort variants add an ORDER BY taken from CheckOrderBy. Each parameter name doubles
' as a column name, so "@StoreID" becomes "[StoreID] = @StoreID", and the same parameter object is
' then attached to the command. Any failure other than a thread abort is rewrapped as an
' ApplicationException that keeps the original as its inner exception.
#Region "Imports"

Imports System.Data.SqlClient

#End Region

Partial Friend NotInheritable Class clsDbCustomer
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCustomer

        ' The ThreadAbortException catch must stay ahead of the general Exception catch, because
        ' the first matching Catch wins. If the order were swapped, aborts would be wrapped
        ' instead of rethrown unchanged.
        Try

            ' The SQL statement to be executed.
            Dim strSQL As String

            ' The list of WHERE clause tests to be included.
            Dim alstWhere As New List(Of String)

            ' Build the basic SQL
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], " & _
                "[CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
                "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
                "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
                "[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " & _
                "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
                "[EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
                "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

            ' Add each WHERE condition
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Hmmm, bad parameter (sParamName assignment).
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The name check runs before any SQL is built or sent. A name without the
                    ' prefix would produce text such as "[Zip] = Zip", which no longer refers to a
                    ' parameter at all. Because this throw sits inside the Try, the caller
                    ' receives it wrapped in the outer ApplicationException.
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If
                ' Trim strips '@' from the ends of the name to get the column: "@StoreID" gives
                ' "[StoreID] = @StoreID". The parameter name must therefore match a Customer
                ' column, or SQL Server rejects the statement with an invalid column error.
                alstWhere.Add("[" & _
                    spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' And we have conditions, add the WHERE clause.
            If alstWhere.Count > 0 Then
                ' Join puts " AND " only between entries, so a single condition gives " WHERE [a]
                ' = @a" with no dangling AND.
                strSQL += " WHERE " & Join(alstWhere.ToArray(), " AND ")
            End If
            ' The statement receives whatever CheckOrderBy returns, not the caller's raw text. The
            ' ORDER BY is appended after the WHERE because T-SQL requires that clause order.
            strOrderBy = CheckOrderBy(strOrderBy)
            ' The order text is concatenated into the SQL, unlike the filter values, which travel
            ' as parameters.
            strSQL += " ORDER BY " & strOrderBy

            ' Fill the datatable and return data. Note: do
            ' not need to open or close connection, adapter does that
            ' automatically.
            Using scmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The caller's own SqlParameter objects are attached here, and their names must
                ' match the "@name" tokens written above. A SqlParameter that is already held by
                ' another command's collection raises an exception when added.
                scmd.Parameters.AddRange(aspParams)
                ' The adapter takes scmd as its SelectCommand, so both Using blocks govern the one
                ' query.
                Using sda As New SqlClient.SqlDataAdapter(scmd)
                    ' A fresh typed table is created on each call, and the caller owns the
                    ' returned object.
                    Dim dt As New clsDtCustomer
                    ' Fill opens the connection if it is closed and closes it again afterwards. A
                    ' connection the caller already opened is left open. No matching rows yields
                    ' an empty table, not an error.
                    sda.Fill(dt)
                    ' Returning from inside both Using blocks still disposes the adapter and the
                    ' command before control reaches the caller. The filled table is not disposed.
                    Return dt
                End Using
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' Do nothing. Let it go.
            Throw

        Catch excThrown As Exception

            ' The message embeds the inner message for quick reading, and excThrown is kept as
            ' InnerException so its type and stack trace survive.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from " & _
                "table ""Customer"": " & excThrown.Message, excThrown)

        End Try

    End Function

    Friend Shared Function GetDataTableLike( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCustomer

        ' Same error handling as the other readers: thread aborts pass through, and everything
        ' else is wrapped.
        Try

            ' The SQL statement to be executed.
            Dim strSQL As String

            ' The list of WHERE clause tests to be included.
            Dim alstWhere As New List(Of String)

            ' Build the basic SQL
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], " & _
                "[CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
                "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
                "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
                "[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " & _
                "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
                "[EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
                "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

            ' Add each WHERE condition

            For Each spParam As SqlClient.SqlParameter In aspParams

                ' Hmmm, bad parameter (sParamName assignment).
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Rejects a missing prefix before the LIKE/equality choice, so a bad name
                    ' never reaches the SQL text.
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If

                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A parameter declared NVarChar whose Value is Nothing or DBNull
                ' therefore takes the equality branch. A string with no wildcards still matches
                ' like equality, but characters such as %, _ and [ in it are read as pattern
                ' syntax.
                If TypeOf spParam.Value Is String Then
                    ' String field; use a LIKE test.
                    alstWhere.Add("[" & _
                        spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string, equality test.
                    alstWhere.Add("[" & _
                        spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If

            Next

            ' And we have conditions, add the WHERE clause.
            If alstWhere.Count > 0 Then
                ' Mixed tests combine the same way, for example "[City] LIKE @City AND [StoreID] =
                ' @StoreID".
                strSQL += " WHERE " & Join(alstWhere.ToArray(), " AND ")
            End If

            ' Fill the datatable and return data. Note: do
            ' not need to open or close connection, adapter does that
            ' automatically.
            Using scmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The parameters attached here supply the values behind both the LIKE and the =
                ' tests built above.
                scmd.Parameters.AddRange(aspParams)
                Using sda As New SqlClient.SqlDataAdapter(scmd)
                    Dim dt As New clsDtCustomer
                    ' Rows matched by the LIKE patterns are loaded here, and the connection is
                    ' opened and closed by the adapter if needed.
                    sda.Fill(dt)
                    ' Both Using blocks dispose before the table reaches the caller.
                    Return dt
                End Using
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' Do nothing. Let it go.
            Throw

        Catch excThrown As Exception

            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from " & _
                "table ""Customer"": " & excThrown.Message, excThrown)

        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE/equality filter of GetDataTableLike with the ORDER BY step of
    ''' GetDataTableSort. The filter is built first and the order is appended last.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCustomer

        ' Thread aborts are rethrown untouched, and other exceptions, including the prefix check
        ' below, are wrapped.
        Try

            ' The SQL statement to be executed.
            Dim strSQL As String

            ' The list of WHERE clause tests to be included.
            Dim alstWhere As New List(Of String)

            ' Build the basic SQL
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], " & _
                "[CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
                "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
                "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
                "[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " & _
                "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
                "[EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
                "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

            ' Add each WHERE condition

            For Each spParam As SqlClient.SqlParameter In aspParams

                ' Hmmm, bad parameter (sParamName assignment).
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Same prefix rule as the other parameter-driven readers.
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If

                ' Same type test: only a String Value turns into a LIKE comparison.
                If TypeOf spParam.Value Is String Then
                    ' String field; use a LIKE test.
                    alstWhere.Add("[" & _
                        spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string, equality test.
                    alstWhere.Add("[" & _
                        spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If

            Next

            ' And we have conditions, add the WHERE clause.
            If alstWhere.Count > 0 Then
                ' Without parameters the statement is just the base SELECT followed by ORDER BY.
                strSQL += " WHERE " & Join(alstWhere.ToArray(), " AND ")
            End If
            ' The checked order text replaces the argument before use.
            strOrderBy = CheckOrderBy(strOrderBy)
            ' Appended after the WHERE so the clause order stays valid T-SQL.
            strSQL += " ORDER BY " & strOrderBy

            ' Fill the datatable and return data. Note: do
            ' not need to open or close connection, adapter does that
            ' automatically.
            Using scmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The parameter names must match the tokens in strSQL, which they do by
                ' construction in the loop above.
                scmd.Parameters.AddRange(aspParams)
                Using sda As New SqlClient.SqlDataAdapter(scmd)
                    Dim dt As New clsDtCustomer
                    ' The adapter fills the typed table and handles the connection state.
                    sda.Fill(dt)
                    ' Disposal of the command and adapter happens on the way out.
                    Return dt
                End Using
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' Do nothing. Let it go.
            Throw

        Catch excThrown As Exception

            ' The original exception is preserved as the inner exception.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from " & _
                "table ""Customer"": " & excThrown.Message, excThrown)

        End Try

    End Function

    ''' <summary>
    ''' Fetches customers whose ID equals intID into a typed table. The WHERE clause is fixed, so no
    ''' parameter-name checks are needed. An ID with no row gives an empty table.
    ''' </summary>
    Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal intID As Integer) As clsDtCustomer

        ' Thread aborts are rethrown as they are, and other errors are wrapped.
        Try

            ' The SQL statement to be executed.
            Dim strSQL As String

            ' Build the basic SQL
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], " & _
                "[CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
                "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
                "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
                "[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " & _
                "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
                "[EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
                "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] " & _
                "WHERE [ID] = @ID"


            ' Fill the datatable and return data. Note: do
            ' not need to open or close connection, adapter does that
            ' automatically.
            Using scmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' AddWithValue infers SqlDbType.Int from the Integer argument, and the name
                ' matches the "@ID" in the literal above.
                scmd.Parameters.AddWithValue("@ID", intID)
                Using sda As New SqlClient.SqlDataAdapter(scmd)
                    Dim dt As New clsDtCustomer
                    ' Fill loads zero or more rows for that ID.
                    sda.Fill(dt)
                    ' The table outlives the disposed command and adapter.
                    Return dt
                End Using
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' Do nothing. Let it go.
            Throw

        Catch excThrown As Exception

            ' The wrapped message still carries the database error text.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from " & _
                "table ""Customer"": " & excThrown.Message, excThrown)

        End Try

    End Function

    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal intID As Integer) As clsDtCustomer

        ' Same two-stage catch as the other readers.
        Try

            ' The SQL statement to be executed.
            Dim strSQL As String

            ' CheckOrderBy runs before the SQL literal is built, because its result is
            ' concatenated directly into that literal.
            strOrderBy = CheckOrderBy(strOrderBy)

            ' Build the basic SQL
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], " & _
                "[CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
                "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
                "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
                "[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " & _
                "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
                "[EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
                "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] " & _
                "WHERE [ID] = @ID ORDER BY " & strOrderBy


            ' Fill the datatable and return data. Note: do
            ' not need to open or close connection, adapter does that
            ' automatically.
            Using scmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The ID is passed as a parameter, while the order text was already written into
                ' strSQL.
                scmd.Parameters.AddWithValue("@ID", intID)
                Using sda As New SqlClient.SqlDataAdapter(scmd)
                    Dim dt As New clsDtCustomer
                    ' Fill opens and closes the connection only if it was closed on entry.
                    sda.Fill(dt)
                    ' The adapter and command are disposed as the Using blocks exit.
                    Return dt
                End Using
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' Do nothing. Let it go.
            Throw

        Catch excThrown As Exception

            ' Any SQL or connection error reaches the caller as an ApplicationException with the
            ' cause inside.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from " & _
                "table ""Customer"": " & excThrown.Message, excThrown)

        End Try

    End Function

    ''' <summary>
    ''' Reads the whole Customer table, unfiltered and unordered, into a new typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsCustomer

        ' Thread aborts pass through, and other exceptions are wrapped.
        Try

            ' The SQL statement to be executed.
            Dim strSQL As String

            ' Build the basic SQL
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], " & _
                "[CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
                "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
                "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
                "[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " & _
                "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
                "[EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
                "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

            ' Fill the datatable and return data. Note: do
            ' not need to open or close connection, adapter does that
            ' automatically.
            Using scmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' No parameters are added, because the statement contains no "@" tokens.
                Using sda As New SqlClient.SqlDataAdapter(scmd)
                    ' A fresh typed dataset is created per call, and the caller owns it.
                    Dim ds As New clsDsCustomer
                    ' Rows go into the dataset table named "Customer". Fill uses a table of that
                    ' name if the dataset already has one and creates it otherwise.
                    sda.Fill(ds, "Customer")
                    ' Returned after the adapter and command are disposed. The dataset itself
                    ' stays usable.
                    Return ds
                End Using
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' Do nothing. Let it go.
            Throw

        Catch excThrown As Exception

            ' The inner exception keeps the original failure.
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from " & _
                "table ""Customer"": " & excThrown.Message, excThrown)

        End Try

    End Function

    ''' <summary>
    ''' Whole-table read into a typed dataset, ordered by the checked order text. There is no WHERE
    ''' clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection) As clsDsCustomer

        ' Same catch structure as GetDataSet.
        Try

            ' The SQL statement to be executed.
            Dim strSQL As String

            ' The order text must be resolved before it is concatenated into the SELECT below.
            strOrderBy = CheckOrderBy(strOrderBy)

            ' Build the basic SQL
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], " & _
                "[CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
                "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
                "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
                "[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " & _
                "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
                "[EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
                "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] ORDER BY " & strOrderBy

            ' Fill the datatable and return data. Note: do
            ' not need to open or close connection, adapter does that
            ' automatically.
            Using scmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The adapter runs the ordered SELECT with no parameters.
                Using sda As New SqlClient.SqlDataAdapter(scmd)
                    Dim ds As New clsDsCustomer
                    ' Rows are loaded into the "Customer" table in the order the query returns
                    ' them.
                    sda.Fill(ds, "Customer")
                    ' The caller receives the dataset, and the command and adapter are already
                    ' disposed.
                    Return ds
                End Using
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' Do nothing. Let it go.
            Throw

        Catch excThrown As Exception

            ' The wrapped message names the Customer table and carries the original text.
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from " & _
                "table ""Customer"": " & excThrown.Message, excThrown)

        End Try

    End Function

    Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

        ' Thread aborts are rethrown, and everything else, including a bad parameter name, is
        ' wrapped.
        Try

            ' The SQL statement to be executed.
            Dim strSQL As String

            ' The list of WHERE clause tests to be included.
            Dim alstWhere As New List(Of String)

            ' Build the basic SQL
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], " & _
                "[CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
                "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
                "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
                "[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " & _
                "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
                "[EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
                "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

            ' Add each WHERE condition
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Hmmm, bad parameter (sParamName assignment).
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Stops before the SQL is built if a name lacks the '@' prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If
                ' The column name comes from the parameter name with '@' trimmed, so @Zip filters
                ' [Zip].
                alstWhere.Add("[" & _
                    spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' And we have conditions, add the WHERE clause.
            If alstWhere.Count > 0 Then
                ' Conditions are joined with AND, so every supplied value must match.
                strSQL += " WHERE " & Join(alstWhere.ToArray(), " AND ")
            End If

            ' Fill the datatable and return data. Note: do
            ' not need to open or close connection, adapter does that
            ' automatically.
            Using scmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The same parameter objects named in the WHERE text supply its values.
                scmd.Parameters.AddRange(aspParams)
                ' The adapter wraps the parameterised command.
                Using sda As New SqlClient.SqlDataAdapter(scmd)
                    Dim ds As New clsDsCustomer
                    ' The filtered rows land in the dataset's "Customer" table.
                    sda.Fill(ds, "Customer")
                    ' Both Using scopes end before the dataset is handed back.
                    Return ds
                End Using
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' Do nothing. Let it go.
            Throw

        Catch excThrown As Exception

            ' The original exception travels as the inner exception.
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from " & _
                "table ""Customer"": " & excThrown.Message, excThrown)

        End Try

    End Function

    ''' <summary>
    ''' Equality-filtered, ordered read into a typed dataset. The WHERE clause is built from the
    ''' parameters first, then " ORDER BY " plus CheckOrderBy's result is appended.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

        ' Thread aborts pass through, and other failures are wrapped.
        Try

            ' The SQL statement to be executed.
            Dim strSQL As String

            ' The list of WHERE clause tests to be included.
            Dim alstWhere As New List(Of String)

            ' Build the basic SQL
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], " & _
                "[CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
                "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
                "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
                "[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " & _
                "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
                "[EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
                "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

            ' Add each WHERE condition
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Hmmm, bad parameter (sParamName assignment).
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The prefix check fires before the statement reaches the server.
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If
                ' Only equality is used here, even for string values. The LIKE form lives in the
                ' Like variants.
                alstWhere.Add("[" & _
                    spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' And we have conditions, add the WHERE clause.
            If alstWhere.Count > 0 Then
                ' With no parameters this step is skipped and only the ORDER BY follows the FROM.
                strSQL += " WHERE " & Join(alstWhere.ToArray(), " AND ")
            End If
            ' The checked order text replaces the argument before use.
            strOrderBy = CheckOrderBy(strOrderBy)
            ' The order is appended last, after any WHERE clause, as T-SQL requires.
            strSQL += " ORDER BY " & strOrderBy

            ' Fill the datatable and return data. Note: do
            ' not need to open or close connection, adapter does that
            ' automatically.
            Using scmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' Parameter objects are attached under the same names written into the WHERE text.
                scmd.Parameters.AddRange(aspParams)
                ' The adapter executes scmd when Fill is called.
                Using sda As New SqlClient.SqlDataAdapter(scmd)
                    Dim ds As New clsDsCustomer
                    ' Ordered, filtered rows go into the "Customer" table of the new dataset.
                    sda.Fill(ds, "Customer")
                    ' The dataset survives the disposal of the command and adapter.
                    Return ds
                End Using
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' Do nothing. Let it go.
            Throw

        Catch excThrown As Exception

            ' Errors reach the caller wrapped, with the cause preserved.
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from " & _
                "table ""Customer"": " & excThrown.Message, excThrown)

        End Try

    End Function

    Friend Shared Function GetDataSetLike( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

        ' Same two-stage catch: aborts are rethrown, and other exceptions are wrapped.
        Try

            ' The SQL statement to be executed.
            Dim strSQL As String

            ' The list of WHERE clause tests to be included.
            Dim alstWhere As New List(Of String)

            ' Build the basic SQL
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], " & _
                "[CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
                "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
                "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
                "[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " & _
                "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], " & _
                "[EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
                "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

            ' Add each WHERE condition

            For Each spParam As SqlClient.SqlParameter In aspParams

                ' Hmmm, bad parameter (sParamName assignment).
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Same '@' rule, checked before the LIKE/equality choice.
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If

                ' A Value of Nothing or DBNull is not a String, so such a parameter is compared
                ' with "=" rather than LIKE.
                If TypeOf spParam.Value Is String Then
                    ' String field; use a LIKE test.
                    alstWhere.Add("[" & _
                        spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string, equality test.
                    alstWhere.Add("[" & _
                        spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If

            Next

            ' And we have conditions, add the WHERE clause.
            If alstWhere.Count > 0 Then
                ' All LIKE and equality tests must hold together.
                strSQL += " WHERE " & Join(alstWhere.ToArray(), " AND ")
            End If

            ' Fill the datatable and return data. Note: do
            ' not need to open or close connection, adapter does that
            ' automatically.
            Using scmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The attached values, wildcards included, are sent as parameters and never
                ' written into the SQL text.
                scmd.Parameters.AddRange(aspParams)
                Using sda As New SqlClient.SqlDataAdapter(scmd)
                    ' A new typed dataset is created per call.
                    Dim ds As New clsDsCustomer
                    ' Matching rows fill the "Customer" table, and an empty result leaves it with
                    ' no rows.
                    sda.Fill(ds, "Customer")
                    ' Returned after the Using blocks dispose the adapter and command.
                    Return ds
                End Using
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' Do nothing. Let it go.
            Throw

        Catch excThrown As Exception

            ' The wrapped exception keeps the original as InnerException for diagnosis.
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from " & _
                "table ""Customer"": " & excThrown.Message, excThrown)

        End Try

    End Function

End Class
