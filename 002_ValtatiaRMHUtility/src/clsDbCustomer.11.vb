' Reads and updates rows of the Customer table through ADO.NET for the shared clsDbCustomer class.
' Each read method builds the same fixed column list in a SELECT. It may add a WHERE clause built
' from the caller's SqlParameter names and an ORDER BY text, then opens its own connection from
' g_strConnectionString and fills a new clsDtCustomer; the row variants return the first row or
' Nothing. Update instead runs on a connection and transaction the caller supplies. Filters and
' updates depend on one naming rule: each parameter name is '@' followed by the exact column name,
' so the name both picks the column and binds the value.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

#Region " Update "

  ''' <summary>
  ''' Updates a row in the Customer table.
  ''' </summary>
  ''' <param name="scConnection">Database connection to use.</param>
  ''' <param name="stTransaction">Transaction to enroll in, or null to skip.</param>
  ''' <param name="intID">Table key.</param>
  ''' <param name="aspParams">List of column values to update, as SqlParameter objects.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection,
                                     ByVal stTransaction As SqlTransaction,
                                     ByVal intID As Integer,
                                     ByVal ParamArray aspParams() As SqlParameter)
    Dim strSQL As String

    ' Holds one "[Column] = @Column" assignment per caller parameter; these are joined with commas
    ' to form the SET clause.
    Dim lstUpdate As New List(Of String)
    Try
      'Produce an list of UPDATE list expressions.
      For Each spCurrent As SqlParameter In aspParams
        ' The parameter name is written into the SQL twice: as the placeholder, and with the '@'
        ' removed as the column name. A name without the leading '@' is rejected before any SQL
        ' runs. This exception is caught by the method's own handler below and wrapped again, so
        ' callers find it as InnerException.
        If Not spCurrent.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
        End If
        ' For @AccountBalance this adds "[AccountBalance] = @AccountBalance". TrimStart removes
        ' only leading '@' characters, while the read methods use Trim, which removes them from
        ' both ends of the name.
        lstUpdate.Add("[" & spCurrent.ParameterName.TrimStart("@"c) & "] = " & spCurrent.ParameterName)

      Next

      'Produce UPDATE SQL statement.
      strSQL = "UPDATE [Customer] SET " & String.Join(", ", lstUpdate.ToArray()) & " WHERE [ID] = @ID"

      'Execute SQL.
      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' The key is bound separately as an Int so it stays out of the SET list. With caller
        ' parameters @City and @Zip the full text becomes UPDATE [Customer] SET [City] = @City,
        ' [Zip] = @Zip WHERE [ID] = @ID.
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's parameter objects are added as given, so their names, types and values must
        ' already match the placeholders built above.
        cmdCommand.Parameters.AddRange(aspParams)

        ' The affected-row count is ignored, so an intID with no matching row changes nothing and
        ' raises no error. With an empty parameter array the SET list is empty and the statement
        ' is not valid SQL; the server error reaches the caller wrapped below. The connection must
        ' already be open, because this method never opens or closes it, and a Nothing transaction
        ' runs the command outside any transaction.
        cmdCommand.ExecuteNonQuery()
      End Using

    Catch threadAbortException As Threading.ThreadAbortException
      ' A thread abort is rethrown unchanged, so the general handler below does not turn it into
      ' an ApplicationException.
      Throw
    Catch ex As Exception
      ' All other failures are wrapped with the method and table name, including the '@' check
      ' above and server errors; the original exception is kept as InnerException.
      Throw New ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

#End Region

#Region " GetDataRow "

  ''' <summary>
  ''' Returns a single row from the Customer table.
  ''' </summary>
  ''' <returns>clsDrCustomer object.</returns>
  ''' <exception cref="ApplicationException">On error.</exception>
  Friend Shared Function GetDataRow() As clsDrCustomer

    Dim strSQL As String
    ' Stays Nothing unless the query returns at least one row, which is how callers detect an
    ' empty table.
    Dim drReturn As clsDrCustomer = Nothing

    Try
      'Formulate SQL.
      strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      'Execute SQL.
      Using connSQL As New SqlConnection(g_strConnectionString)
        ' Each read method opens and owns its connection. The nested Using blocks dispose the
        ' command, adapter, table and connection even when Fill throws.
        connSQL.Open()

        Using cmdSQL As New SqlCommand(strSQL, connSQL)
          Using adpSQL As New SqlDataAdapter(cmdSQL)
            Using tblCustomer As New clsDtCustomer
              adpSQL.Fill(tblCustomer)

              If tblCustomer.Rows.Count > 0 Then
                ' With no WHERE and no ORDER BY, this is whichever row the server returns first,
                ' and SQL Server does not promise that to be any particular row.
                drReturn = tblCustomer.Rows(0)
              End If

            End Using
          End Using
        End Using
        connSQL.Close()

      End Using

    Catch threadAbortException As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The original error message is appended and the exception is kept as InnerException, so the
      ' cause is not lost.
      Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

    'Return result.
    Return drReturn

  End Function

#End Region

#Region " GetDataRow by parameters "

  ''' <summary>
  ''' Returns a single row from the Customer table, filtering by the given column values.
  ''' </summary>
  ''' <param name="aspParams">List of parameters to filter with.</param>
  ''' <returns>clsDrCustomer object.</returns>
  ''' <exception cref="ApplicationException">Thrown if the filter cannot be built from the aspParams array.</exception>
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrCustomer

    Dim lstWhere As New List(Of String)           'MUST use List instead of Collection here since we want to pass the array to String.Join
    Dim strSQL As String
    Dim drReturn As clsDrCustomer = Nothing

    Try
      'Formulate SQL.
      strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      'Hack the WHERE clause from the array of SqlParameter objects
      For Each spCurrent As SqlParameter In aspParams
        ' The name doubles as placeholder and column name, so it must start with '@'; the check
        ' runs before any connection is opened.
        If Not spCurrent.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
        End If
        ' Parameters @LastName and @Zip produce [LastName] = @LastName and [Zip] = @Zip, later
        ' joined with AND so that a row must match both. Trim strips '@' from both ends of the
        ' name.
        lstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
      Next

      'Add WHERE clause to SQL.
      If lstWhere.Count > 0 Then
        ' Strings.Join is the Visual Basic runtime join and takes the separator second. An empty
        ' parameter array adds no WHERE clause, so this overload then behaves like the
        ' parameterless GetDataRow.
        strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
      End If

      'Execute SQL.
      Using connSQL As New SqlConnection(g_strConnectionString)
        connSQL.Open()

        Using cmdSQL As New SqlCommand(strSQL, connSQL)
          ' The same parameter objects that named the columns also supply the values, so each
          ' placeholder in the WHERE text has its matching parameter.
          cmdSQL.Parameters.AddRange(aspParams)

          Using adpSQL As New SqlDataAdapter(cmdSQL)
            Using tblCustomer As New clsDtCustomer
              adpSQL.Fill(tblCustomer)

              If tblCustomer.Rows.Count > 0 Then
                ' When several rows match, only the first is returned and the rest are dropped; no
                ' ORDER BY is applied, so which row comes first is not fixed.
                drReturn = tblCustomer.Rows(0)
              End If

            End Using
          End Using
        End Using
        connSQL.Close()

      End Using

    Catch threadAbortException As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

    'Return result.
    Return drReturn

  End Function

#End Region

#Region " GetDataRowLike "

  ''' <summary>
  ''' Returns a single row from the Customer table, filtering by the given column values.
  ''' </summary>
  ''' <param name="aspParams">List of LIKE parameters to filter with.</param>
  ''' <returns>clsDrCustomer object.</returns>
  ''' <exception cref="ApplicationException">Thrown if the filter cannot be built from the aspParams array.</exception>
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrCustomer

    Dim lstWhere As New List(Of String)           'MUST use List instead of Collection here since we want to pass the array to String.Join
    Dim strSQL As String
    Dim drReturn As clsDrCustomer = Nothing

    Try
      'Formulate SQL.
      strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      'Hack the WHERE clause from the array of SqlParameter objects
      For Each spCurrent As SqlParameter In aspParams
        If Not spCurrent.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
        End If
        ' A String value selects LIKE, so the caller puts any wildcards in the value itself. For
        ' example, @LastName set to "Sm%" gives [LastName] LIKE @LastName and matches names that
        ' start with Sm. Any other value, including Nothing or DBNull, gives an equality test.
        If TypeOf spCurrent.Value Is String Then
          lstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
        Else
          lstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
        End If
      Next

      'Add WHERE clause to SQL.
      If lstWhere.Count > 0 Then
        ' Conditions are combined with AND, so a row must satisfy every LIKE and equality test; an
        ' empty array returns the first row of the whole table.
        strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
      End If

      'Execute SQL.
      Using connSQL As New SqlConnection(g_strConnectionString)
        connSQL.Open()

        Using cmdSQL As New SqlCommand(strSQL, connSQL)
          ' Parameter values are bound, not pasted into the text, so a value like "Sm%" reaches
          ' LIKE as a pattern and never as SQL.
          cmdSQL.Parameters.AddRange(aspParams)

          Using adpSQL As New SqlDataAdapter(cmdSQL)
            Using tblCustomer As New clsDtCustomer
              adpSQL.Fill(tblCustomer)

              If tblCustomer.Rows.Count > 0 Then
                ' Only the first matching row is kept, even when the pattern matches many.
                drReturn = tblCustomer.Rows(0)
              End If

            End Using
          End Using
        End Using
        connSQL.Close()

      End Using

    Catch threadAbortException As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The message text uses the GetDataRow name, as the other single-row lookups do.
      Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

    'Return result.
    Return drReturn

  End Function

#End Region

#Region " GetDataRow by ID "

  ''' <summary>
  ''' Returns a single row from the Customer table by primary key
  ''' </summary>
  ''' <param name="intID">Table key.</param>
  ''' <returns>clsDrCustomer object.</returns>
  ''' <exception cref="ApplicationException">On error.</exception>
  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrCustomer

    Dim strSQL As String
    Dim drReturn As clsDrCustomer = Nothing

    Try
      'Formulate SQL
      strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] WHERE [ID] = @ID"

      'Execute SQL.
      Using connSQL As New SqlConnection(g_strConnectionString)
        connSQL.Open()

        Using cmdSQL As New SqlCommand(strSQL, connSQL)
          ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int
          ' parameter matching the fixed WHERE [ID] = @ID.
          cmdSQL.Parameters.AddWithValue("@ID", intID)

          Using adpSQL As New SqlDataAdapter(cmdSQL)
            Using tblCustomer As New clsDtCustomer
              adpSQL.Fill(tblCustomer)

              If tblCustomer.Rows.Count > 0 Then
                ' The lookup filters on ID, so at most the first match is returned; an unknown ID
                ' returns Nothing rather than raising an error.
                drReturn = tblCustomer.Rows(0)
              End If

            End Using
          End Using
        End Using
        connSQL.Close()

      End Using

    Catch threadAbortException As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

    'Return result.
    Return drReturn

  End Function

#End Region

#Region " GetDataTable "

  ''' <summary>
  ''' Returns a DataTable of data from the Customer table.
  ''' </summary>
  ''' <returns>clsDtCustomer object.</returns>
  ''' <exception cref="ApplicationException">On error.</exception>
  Friend Shared Function GetDataTable() As clsDtCustomer

    Dim strSQL As String
    ' Assigned only inside the Try. Any failure throws instead of reaching the Return, so a
    ' returned table is never Nothing.
    Dim dtReturn As clsDtCustomer

    Try
      'Formulate SQL.
      strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      'Execute SQL.
      Using connSQL As New SqlConnection(g_strConnectionString)
        connSQL.Open()

        Using cmdSQL As New SqlCommand(strSQL, connSQL)
          Using adpSQL As New SqlDataAdapter(cmdSQL)
            dtReturn = New clsDtCustomer
            ' The table is created outside a Using block because it is handed to the caller, who
            ' then owns it. An empty Customer table gives an empty clsDtCustomer, not Nothing.
            adpSQL.Fill(dtReturn)
          End Using
        End Using
        connSQL.Close()
      End Using

    Catch threadAbortException As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

    'Return result.
    Return dtReturn

  End Function

#End Region

#Region " GetDataTable (sorted) "

  ''' <summary>
  ''' Returns a DataTable of data from the Customer table, sorted by the given column(s).
  ''' </summary>
  ''' <param name="strOrderBy">Sort by expression.</param>
  ''' <returns>clsDtCustomer object.</returns>
  ''' <exception cref="ApplicationException">On error.</exception>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtCustomer

    Dim strSQL As String
    Dim dtReturn As clsDtCustomer

    ' strOrderBy is appended to the SQL text as is, not as a parameter, so it must be a valid
    ' ORDER BY list of Customer columns, such as "[LastName], [FirstName] DESC". An empty string
    ' leaves a bare ORDER BY; the query then fails and surfaces as an ApplicationException.
    Try
      'Formulate SQL.
      strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] ORDER BY " & strOrderBy

      'Execute SQL.
      Using connSQL As New SqlConnection(g_strConnectionString)
        connSQL.Open()

        Using cmdSQL As New SqlCommand(strSQL, connSQL)
          Using adpSQL As New SqlDataAdapter(cmdSQL)
            dtReturn = New clsDtCustomer
            ' Fill adds rows in the order the server returns them, so the table keeps the
            ' requested sort.
            adpSQL.Fill(dtReturn)
          End Using
        End Using
        connSQL.Close()
      End Using

    Catch threadAbortException As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The message names GetDataTable, the wording shared by the other table methods.
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

    'Return result.
    Return dtReturn

  End Function

#End Region

#Region " GetDataTable by parameters "

  ''' <summary>
  ''' Returns rows from the Customer table, filtering by the given column values.
  ''' </summary>
  ''' <returns>clsDtCustomer object.</returns>
  ''' <exception cref="ApplicationException">On error.</exception>
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomer

    Dim lstWhere As New List(Of String)           'MUST use List instead of Collection here since we want to pass the array to String.Join
    Dim strSQL As String
    Dim dtReturn As clsDtCustomer

    Try
      'Formulate SQL.
      strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      'Hack the WHERE clause from the array of SqlParameter objects
      For Each spCurrent As SqlParameter In aspParams
        If Not spCurrent.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
        End If
        ' Each parameter adds an equality test on its column, so @StoreID and @Employee give WHERE
        ' [StoreID] = @StoreID AND [Employee] = @Employee.
        lstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
      Next

      'Add WHERE clause to SQL.
      If lstWhere.Count > 0 Then
        ' With an empty parameter array no filter is added and every row of the table is returned.
        strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
      End If

      'Execute SQL.
      Using connSQL As New SqlConnection(g_strConnectionString)
        connSQL.Open()

        Using cmdSQL As New SqlCommand(strSQL, connSQL)
          ' The caller's parameters supply the values for the placeholders built above; the names
          ' and the bound values come from the same objects.
          cmdSQL.Parameters.AddRange(aspParams)

          Using adpSQL As New SqlDataAdapter(cmdSQL)
            dtReturn = New clsDtCustomer
            ' Unlike the row lookups, every matching row is kept in the returned table.
            adpSQL.Fill(dtReturn)
          End Using
        End Using
        connSQL.Close()
      End Using

    Catch threadAbortException As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

    'Return result.
    Return dtReturn

  End Function

#End Region

#Region " GetDataTable by parameters (sorted) "

  ''' <summary>
  ''' Returns all rows from the Customer table, filtering and sorting by the given column values.
  ''' </summary>
  ''' <param name="strOrderBy">Sort by expression.</param>
  ''' <returns>clsDtCustomer object.</returns>
  ''' <exception cref="ApplicationException">On error.</exception>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
                                           ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomer

    Dim lstWhere As New List(Of String)           'MUST use List instead of Collection here since we want to pass the array to String.Join
    Dim strSQL As String
    Dim dtReturn As clsDtCustomer

    Try
      'Formulate SQL.
      strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      'Hack the WHERE clause from the array of SqlParameter objects
      For Each spCurrent As SqlParameter In aspParams
        If Not spCurrent.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
        End If
        ' Equality only: unlike the Like methods, string values are compared with "=" here.
        lstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
      Next

      'Add WHERE clause to SQL.
      If lstWhere.Count > 0 Then
        ' The filter must be appended before the ORDER BY added next, because SQL requires WHERE
        ' to come before ORDER BY. With an empty parameter array only the sort applies and all
        ' rows are returned.
        strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
      End If

      'Add ORDER BY clause.
      strSQL &= " ORDER BY " & strOrderBy

      'Execute SQL.
      Using connSQL As New SqlConnection(g_strConnectionString)
        connSQL.Open()

        Using cmdSQL As New SqlCommand(strSQL, connSQL)
          ' Parameters are bound only for the WHERE placeholders; the sort expression stays plain
          ' text in the statement.
          cmdSQL.Parameters.AddRange(aspParams)

          Using adpSQL As New SqlDataAdapter(cmdSQL)
            dtReturn = New clsDtCustomer
            ' The caller receives all matching rows in the requested order and owns the returned
            ' table.
            adpSQL.Fill(dtReturn)
          End Using
        End Using
        connSQL.Close()
      End Using

    Catch threadAbortException As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

    'Return result.
    Return dtReturn

  End Function

#End Region

#Region " GetDataTableLike "

  ''' <summary>
  ''' Returns rows from the Customer table.
  ''' </summary>
  ''' <returns>clsDtCustomer object.</returns>
  ''' <exception cref="ApplicationException">On error.</exception>
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomer

    Dim lstWhere As New List(Of String)           'MUST use List instead of Collection here since we want to pass the array to String.Join
    Dim strSQL As String
    Dim dtReturn As clsDtCustomer

    Try
      'Formulate SQL.
      strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      'Hack the WHERE clause from the array of SqlParameter objects
      For Each spCurrent As SqlParameter In aspParams
        If Not spCurrent.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
        End If
        ' String values are matched with LIKE using the caller's own wildcards, and other types
        ' with "="; for example, @City "N%" together with @StoreID 2 keeps rows whose City starts
        ' with N and whose StoreID is 2.
        If TypeOf spCurrent.Value Is String Then
          lstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
        Else
          lstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
        End If
      Next

      'Add WHERE clause to SQL.
      If lstWhere.Count > 0 Then
        ' An empty parameter array leaves no WHERE clause, so the whole table is returned.
        strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
      End If

      'Execute SQL.
      Using connSQL As New SqlConnection(g_strConnectionString)
        connSQL.Open()

        Using cmdSQL As New SqlCommand(strSQL, connSQL)
          ' Bound parameters keep each pattern a value, so wildcard characters in it act only
          ' inside LIKE.
          cmdSQL.Parameters.AddRange(aspParams)

          Using adpSQL As New SqlDataAdapter(cmdSQL)
            dtReturn = New clsDtCustomer
            ' Every matching row is returned, in no fixed order, since no ORDER BY is added.
            adpSQL.Fill(dtReturn)
          End Using
        End Using
        connSQL.Close()
      End Using

    Catch threadAbortException As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The message names GetDataTable, not GetDataTableLike, as the other table methods do.
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

    'Return result.
    Return dtReturn

  End Function

#End Region


End Class
