' Reads and deletes rows of the Customer table in SQL Server through ADO.NET, as shared members of
' the partial class clsDbCustomer. Every Fill variant builds one SELECT over the same fixed column
' list. It may narrow the rows by an ID, by caller-supplied SqlParameters whose names double as
' column names, or by LIKE matches for string values, and may append an ORDER BY that must first
' pass IsSafeOrderBy. The result is loaded into the DataSet table named "Customer". The Delete
' variants build DELETE statements the same way and either open their own connection from
' g_strConnectionString or run on a connection, and optionally a transaction, supplied by the
' caller. Failures are wrapped in an ApplicationException that keeps the original as
' InnerException, except ThreadAbortException, which is rethrown as is.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCustomer

#Region "Fill Methods"

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Populates a DataSet with records from the database.
  ''' </summary>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal intID As Integer)

    ' Loads the rows whose [ID] equals intID, passing the ID as the @ID parameter rather than
    ' splicing it into the SQL text. No transaction is set on the command, so ADO.NET refuses to
    ' run it on a connection that has a pending local transaction.
    Try
      ' The column list is repeated verbatim in every Fill variant; adding or removing a column
      ' means editing each copy so that the "Customer" DataTable has the same shape whichever
      ' overload filled it.
      Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
          "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " & _
          "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
          "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
          "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
          "[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " & _
          "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
          "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], " & _
          "[DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
          "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] WHERE [ID] = @ID"

      ' Both the command and the adapter are disposed on exit, but the connection belongs to the
      ' caller and is not disposed here.
      Using cmdCommand As New SqlCommand(strSQL, scConnection)
        ' AddWithValue infers the SQL type from the Integer, so @ID is sent as int. Example: intID
        ' = 42 runs WHERE [ID] = @ID with @ID = 42.
        cmdCommand.Parameters.AddWithValue("@ID", intID)

        Using daDataAdapter As New SqlDataAdapter(cmdCommand)
          ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
          ' afterwards, but leaves an already open connection open. Rows are added to an existing
          ' "Customer" table in dsDataSet, or a new table is created; unless that table has a
          ' primary key, filling twice adds the same rows twice.
          daDataAdapter.Fill(dsDataSet, "Customer")
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      ' ThreadAbortException is rethrown unchanged so that the general handler below does not wrap
      ' it in an ApplicationException.
      Throw
    Catch ex As Exception
      ' Any other failure, including a null dsDataSet or connection, surfaces as an
      ' ApplicationException naming the method and table, with the original exception kept as
      ' InnerException.
      Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Populates a DataSet with records from the database.
  ''' </summary>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer)

    ' Runs the same query as the ID-only Fill with an ORDER BY appended. Because strOrderBy goes
    ' into the SQL text exactly as written, it has to pass IsSafeOrderBy first.
    Try
      If Not IsSafeOrderBy(strOrderBy) Then
        ' This exception is raised inside the Try, so the general Catch wraps it. For strOrderBy =
        ' "Name;x" the caller sees "clsDbCustomer.Fill: Error retrieving data from table
        ' "Customer": Invalid sort expression: Name;x".
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If

      ' Example: intID = 7 and strOrderBy = "LastName, FirstName DESC" yield ... FROM [Customer]
      ' WHERE [ID] = @ID ORDER BY LastName, FirstName DESC.
      Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
          "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " & _
          "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
          "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
          "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
          "[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " & _
          "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
          "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], " & _
          "[DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
          "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] WHERE [ID] = @ID ORDER BY " & strOrderBy

      Using cmdCommand As New SqlCommand(strSQL, scConnection)
        cmdCommand.Parameters.AddWithValue("@ID", intID)

        Using daDataAdapter As New SqlDataAdapter(cmdCommand)
          daDataAdapter.Fill(dsDataSet, "Customer")
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Populates a DataSet with records from the database.
  ''' </summary>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

    ' Loads every row of Customer, with no WHERE clause. The command is enlisted in stTransaction;
    ' passing Nothing is accepted by SqlCommand and runs the query outside any transaction.
    Try
      Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
          "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " & _
          "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
          "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
          "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
          "[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " & _
          "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
          "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], " & _
          "[DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
          "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      ' The transaction must belong to scConnection, or execution fails. Running under the
      ' caller's transaction lets the query see changes that transaction has made but not yet
      ' committed.
      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        Using daDataAdapter As New SqlDataAdapter(cmdCommand)
          daDataAdapter.Fill(dsDataSet, "Customer")
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Populates a DataSet with records from the database.
  ''' </summary>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

    ' Loads every Customer row ordered by strOrderBy, inside stTransaction. The sort check runs
    ' before any SQL is built, so a rejected expression never reaches the server.
    Try
      If Not IsSafeOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If

      ' Example: strOrderBy = "[City] ASC, Zip" gives ... FROM [Customer] ORDER BY [City] ASC,
      ' Zip.
      Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
          "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " & _
          "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
          "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
          "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
          "[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " & _
          "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
          "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], " & _
          "[DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
          "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] ORDER BY " & strOrderBy

      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        Using daDataAdapter As New SqlDataAdapter(cmdCommand)
          daDataAdapter.Fill(dsDataSet, "Customer")
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Populates a DataSet with records from the database based on one or more WHERE clauses.  Where clauses
  ''' are of the format [ParameterName] = @ParameterName.  All where clauses are separated by AND.
  ''' </summary>
  ''' <param name="aspParams">One or more parameters which specify field-based searches.</param>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
                         ByVal scConnection As SqlConnection, _
                         ByVal stTransaction As SqlTransaction, _
                         ByVal ParamArray aspParams() As SqlParameter)

    ' Turns each parameter into an equality test on the column of the same name and ANDs the tests
    ' together. With an empty array no WHERE clause is added and every row is loaded, the same as
    ' the unfiltered Fill.
    Try
      Dim spParam As SqlParameter
      Dim alstrFields As New List(Of String)
      Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
          "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " & _
          "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
          "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
          "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
          "[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " & _
          "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
          "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], " & _
          "[DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
          "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      ' Each name must start with '@' because the same string serves both as the placeholder in
      ' the SQL and, with the '@' removed, as the column name.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          ' Trim removes '@' characters from both ends of the name. Example: parameters @StoreID =
          ' 3 and @Employee = True give the fragments "[StoreID] = @StoreID" and "[Employee] =
          ' @Employee".
          alstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If (alstrFields.Count > 0) Then
        ' Join puts " AND " between the fragments, so the example becomes " WHERE [StoreID] =
        ' @StoreID AND [Employee] = @Employee"; a single parameter yields a single test with no
        ' AND.
        strSQL &= " WHERE " & Join(alstrFields.ToArray, " AND ")
      End If

      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' AddRange attaches the caller's own SqlParameter objects to this command. A SqlParameter
        ' can belong to only one parameter collection at a time, so callers should pass new
        ' parameter objects on each call rather than reuse ones already given to another command.
        cmdCommand.Parameters.AddRange(aspParams)
        Using daDataAdapter As New SqlDataAdapter(cmdCommand)
          daDataAdapter.Fill(dsDataSet, "Customer")
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Populates a DataSet with records from the database based on one or more WHERE clauses.  Where clauses
  ''' are of the format [ParameterName] = @ParameterName.  All where clauses are separated by AND.
  ''' </summary>
  ''' <param name="aspParams">One or more parameters which specify field-based searches.</param>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, _
                             ByVal strOrderBy As String, _
                             ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal ParamArray aspParams() As SqlParameter)

    ' Builds the filter the same way as the parameter Fill, then appends the checked sort
    ' expression after the WHERE clause, which is the order SQL requires.
    Try
      Dim spParam As SqlParameter
      Dim alstrFields As New List(Of String)
      Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
          "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " & _
          "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
          "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
          "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
          "[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " & _
          "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
          "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], " & _
          "[DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
          "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          alstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If (alstrFields.Count > 0) Then
        strSQL &= " WHERE " & Join(alstrFields.ToArray, " AND ")
      End If

      ' The check comes after the parameter loop, so a misnamed parameter is reported before a bad
      ' sort expression.
      If Not IsSafeOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If

      ' Example: @StoreID = 3 with strOrderBy = "LastName" gives ... FROM [Customer] WHERE
      ' [StoreID] = @StoreID ORDER BY LastName. With no parameters, the ORDER BY follows FROM
      ' [Customer] directly.
      strSQL &= " ORDER BY " & strOrderBy

      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.Parameters.AddRange(aspParams)
        Using daDataAdapter As New SqlDataAdapter(cmdCommand)
          daDataAdapter.Fill(dsDataSet, "Customer")
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Populates a DataSet with records from the database based on one or more WHERE clauses.  String parameters
  ''' are compared as [ParameterName] LIKE @ParameterName, all others as [ParameterName] = @ParameterName.
  ''' All where clauses are separated by AND.
  ''' </summary>
  ''' <param name="aspParams">One or more parameters which specify field-based searches.</param>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, _
                             ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal ParamArray aspParams() As SqlParameter)

    ' Works like the parameter Fill, except that the comparison operator depends on the runtime
    ' type of each parameter's Value.
    Try
      Dim spParam As SqlParameter
      Dim alstrFields As New List(Of String)
      Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
          "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " & _
          "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
          "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
          "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
          "[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " & _
          "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
          "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], " & _
          "[DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
          "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          ' Only a Value that is a String selects LIKE. No wildcards are added here, so the caller
          ' puts them in the value. Example: @LastName = "Sm%" gives "[LastName] LIKE @LastName",
          ' matching names that begin with Sm, while @StoreID = 3 gives "[StoreID] = @StoreID". A
          ' Nothing or DBNull value is not a String and falls through to the equality form.
          If TypeOf spParam.Value Is String Then
            alstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
          Else
            alstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
          End If
        End If
      Next

      If (alstrFields.Count > 0) Then
        strSQL &= " WHERE " & Join(alstrFields.ToArray, " AND ")
      End If

      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.Parameters.AddRange(aspParams)

        Using daDataAdapter As New SqlDataAdapter(cmdCommand)
          daDataAdapter.Fill(dsDataSet, "Customer")
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Populates a DataSet with records from the database based on one or more WHERE clauses.  String parameters
  ''' are compared as [ParameterName] LIKE @ParameterName, all others as [ParameterName] = @ParameterName.
  ''' All where clauses are separated by AND.
  ''' </summary>
  ''' <param name="aspParams">One or more parameters which specify field-based searches.</param>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, _
                                 ByVal strOrderBy As String, _
                                 ByVal scConnection As SqlConnection, _
                                 ByVal stTransaction As SqlTransaction, _
                                 ByVal ParamArray aspParams() As SqlParameter)

    ' Combines FillLike's type-dependent comparisons with the sort handling of the parameter
    ' FillSort: the WHERE clause first, then the checked ORDER BY.
    Try
      Dim spParam As SqlParameter
      Dim alstrFields As New List(Of String)
      Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
          "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " & _
          "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
          "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
          "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
          "[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " & _
          "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
          "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], " & _
          "[DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
          "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          If TypeOf spParam.Value Is String Then
            alstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
          Else
            alstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
          End If
        End If
      Next

      If (alstrFields.Count > 0) Then
        strSQL &= " WHERE " & Join(alstrFields.ToArray, " AND ")
      End If

      ' As in the other sorted variants, a failed check is wrapped by the Catch below, so the
      ' message the caller sees begins with "clsDbCustomer.Fill".
      If Not IsSafeOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If

      ' Example: @City = "B%" and strOrderBy = "City, LastName DESC" give ... WHERE [City] LIKE
      ' @City ORDER BY City, LastName DESC.
      strSQL &= " ORDER BY " & strOrderBy

      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.Parameters.AddRange(aspParams)

        Using daDataAdapter As New SqlDataAdapter(cmdCommand)
          daDataAdapter.Fill(dsDataSet, "Customer")
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub


  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Populates a DataSet with records from the database.
  ''' </summary>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

    ' Matches the first ID-based Fill, except that the command runs under stTransaction, so the
    ' read sees uncommitted changes already made in that transaction.
    Try
      Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
          "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " & _
          "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
          "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], " & _
          "[LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
          "[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " & _
          "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
          "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], " & _
          "[DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], " & _
          "[FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] WHERE [ID] = @ID"

      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.Parameters.AddWithValue("@ID", intID)

        Using daDataAdapter As New SqlDataAdapter(cmdCommand)
          daDataAdapter.Fill(dsDataSet, "Customer")
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Checks that a sort expression consists only of column names, each optionally followed by ASC or DESC.
  ''' </summary>
  ''' **********************************************************************************************************************************************
  Private Shared Function IsSafeOrderBy(ByVal strOrderBy As String) As Boolean

    ' Nothing, an empty string or white space alone fails, so every sorted Fill needs an explicit
    ' expression.
    If String.IsNullOrWhiteSpace(strOrderBy) Then
      Return False
    End If

    Dim strTerm As String
    ' Each term is one identifier, optionally followed by a dot and a second identifier of the
    ' same kind, then optionally white space and ASC or DESC. An identifier is either a bracketed
    ' name containing any characters except ']' or a letter or underscore followed by letters,
    ' digits or underscores.
    Dim strPattern As String = "^(\[[^\]]+\]|[A-Za-z_][A-Za-z0-9_]*)(\.(\[[^\]]+\]|[A-Za-z_][A-Za-z0-9_]*))?(\s+(ASC|DESC))?$"

    ' Splitting on commas checks each term separately, and terms are trimmed so spaces around
    ' commas are allowed. An empty term, as from the trailing comma in "LastName,", fails, and so
    ' does a bracketed name that contains a comma. Example: "[Customer].[LastName] desc,
    ' FirstName" passes because IgnoreCase accepts desc. "1 DESC" fails because a column number
    ' does not start with a letter or underscore, and "LastName; x" fails on the semicolon.
    For Each strTerm In strOrderBy.Split(","c)
      If Not Regex.IsMatch(strTerm.Trim(), strPattern, RegexOptions.IgnoreCase) Then
        Return False
      End If
    Next

    Return True

  End Function

#End Region

#Region "Delete Methods"

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Deletes a single record from the database.
  ''' </summary>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub Delete(ByVal intID As Integer)

    ' Opens a fresh connection from g_strConnectionString for this one statement, so the delete
    ' commits on its own and takes part in no caller transaction.
    Try
      Dim strSQL As String = "DELETE FROM [Customer] WHERE [ID] = @ID"

      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()

        Using cmdCommand As New SqlCommand(strSQL, scConnection)
          cmdCommand.Parameters.AddWithValue("@ID", intID)
          ' ExecuteNonQuery returns the number of affected rows, which is discarded here. An ID
          ' that matches nothing is not an error; the call simply deletes nothing.
          cmdCommand.ExecuteNonQuery()
        End Using

        ' End Using disposes the connection even when an exception skips this Close.
        scConnection.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Delete: Error deleting data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Deletes zero or more records from the database based on one or more WHERE clauses.  Where clauses
  ''' are of the format [ParameterName] = @ParameterName.  All where clauses are separated by AND.
  ''' </summary>
  ''' <param name="aspParams">One or more parameters which specify field-based searches.</param>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)

    ' Builds a DELETE with one equality test per parameter, joined by AND, and runs it on its own
    ' connection. With no parameters the statement has no WHERE clause and removes every row of
    ' Customer.
    Try
      Dim spParam As SqlParameter
      Dim alstrFields As New List(Of String)
      Dim strSQL As String = "DELETE FROM [Customer]"

      Using scConnection As New SqlConnection(g_strConnectionString)
        ' A bad parameter name throws after the connection is opened; the exception leaves through
        ' End Using, which still closes the connection.
        scConnection.Open()

        For Each spParam In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then
            Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
          Else
            ' Example: @StoreID = 3 and @Employee = False give DELETE FROM [Customer] WHERE
            ' [StoreID] = @StoreID AND [Employee] = @Employee.
            alstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
          End If
        Next

        If (alstrFields.Count > 0) Then
          strSQL &= " WHERE " & Join(alstrFields.ToArray, " AND ")
        End If

        Using cmdCommand As New SqlCommand(strSQL, scConnection)
          ' As in the Fill variants, the caller's parameter objects become part of this command's
          ' collection.
          cmdCommand.Parameters.AddRange(aspParams)
          cmdCommand.ExecuteNonQuery()
        End Using

        scConnection.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Delete: Error deleting data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Deletes a single record from the database.
  ''' </summary>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

    ' Runs on the caller's connection, which must already be open because ExecuteNonQuery does not
    ' open it, and leaves that connection open. No transaction is set, so the method cannot be
    ' used while the connection has a pending local transaction.
    Try
      Dim strSQL As String = "DELETE FROM [Customer] WHERE [ID] = @ID"

      Using cmdCommand As New SqlCommand(strSQL, scConnection)
        cmdCommand.Parameters.AddWithValue("@ID", intID)
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Delete: Error deleting data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Deletes zero or more records from the database based on one or more WHERE clauses.  Where clauses
  ''' are of the format [ParameterName] = @ParameterName.  All where clauses are separated by AND.
  ''' </summary>
  ''' <param name="aspParams">One or more parameters which specify field-based searches.</param>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

    ' Builds the statement the same way as the self-connecting parameter Delete, but runs it on
    ' the caller's open connection without a transaction. An empty parameter list again deletes
    ' every row.
    Try
      Dim spParam As SqlParameter
      Dim alstrFields As New List(Of String)
      Dim strSQL As String = "DELETE FROM [Customer]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          alstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If (alstrFields.Count > 0) Then
        strSQL &= " WHERE " & Join(alstrFields.ToArray, " AND ")
      End If

      Using cmdCommand As New SqlCommand(strSQL, scConnection)
        cmdCommand.Parameters.AddRange(aspParams)
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Delete: Error deleting data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

  ' **********************************************************************************************************************************************
  ''' <summary>
  ''' Deletes a single record from the database.
  ''' </summary>
  ''' **********************************************************************************************************************************************
  Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

    ' Enlists the delete in stTransaction, so it is undone if the caller rolls that transaction
    ' back. scConnection must be open and must own the transaction.
    Try
      Dim strSQL As String = "DELETE FROM [Customer] WHERE [ID] = @ID"

      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.Parameters.AddWithValue("@ID", intID)
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.Delete: Error deleting data from table ""Customer"": " & ex.Message, ex)
    End Try

  End Sub

#End Region

End Class
