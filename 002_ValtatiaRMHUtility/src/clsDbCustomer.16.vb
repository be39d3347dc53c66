' Loads rows of the Customer table into clsDtCustomer tables or clsDsCustomer data sets through
' ADO.NET. The overloads read all rows, the rows for one ID, rows matching equality filters built
' from SqlParameter names, or rows matching LIKE filters for string values, each optionally sorted
' by caller-supplied ORDER BY text. Each method builds a SELECT over one fixed column list with a
' StringBuilder and appends any WHERE and ORDER BY text. It then runs the query through a
' SqlCommand created on the caller's connection and bound to the caller's transaction, and a
' SqlDataAdapter fills a new result object. The methods are Shared and keep no state, so the
' connection, its transaction and its lifetime stay with the caller.
Imports System.Data.SqlClient
Imports System.Text

Partial Friend NotInheritable Class clsDbCustomer

  ''' <summary>
  ''' Returns all Customer rows sorted by strOrderBy. That text is appended verbatim after ORDER BY,
  ''' so it must be complete SQL sort text such as "[LastName], [FirstName] DESC". An empty or
  ''' malformed value makes SQL Server reject the statement, and the error reaches the caller as the
  ''' wrapped ApplicationException below.
  ''' </summary>
  Friend Shared Function GetDataTableSort _
  ( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction _
  ) As clsDtCustomer

    Try
      Dim sb As New StringBuilder
      With sb
        ' Naming the columns fixes which columns the adapter sees and in what order, whatever the
        ' table's physical layout. The same list appears in every method here, so results from
        ' different overloads have the same shape only while the lists stay identical.
        .Append("SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], ")
        .Append("[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], ")
        .Append("[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], ")
        .Append("[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], ")
        .Append("[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], ")
        .Append("[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], ")
        .Append("[ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], ")
        .Append("[Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], ")
        .Append("[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], ")
        .Append("[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], ")
        .Append("[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], ")
        .Append("[Vouchers], [SyncGuid], [EncryptedPassword] ")
        ' The trailing space keeps "[Customer]" and "ORDER BY" apart in the finished text.
        .Append("FROM [Customer] ")
        .Append("ORDER BY ")
        .Append(strOrderBy)
      End With
      ' CreateCommand ties the command to scConnection. The Using blocks dispose the command and
      ' the adapter once Fill returns, which does not affect the rows already loaded into the
      ' returned table.
      Using cmdToExecute As SqlCommand = scConnection.CreateCommand()
        ' stTransaction may be Nothing when the connection has no open local transaction. When the
        ' connection does have one, SqlCommand requires this property to refer to it, or execution
        ' throws InvalidOperationException.
        cmdToExecute.Transaction = stTransaction
        cmdToExecute.CommandText = sb.ToString()
        Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
          Dim dtToReturn As New clsDtCustomer
          ' Fill opens scConnection if it is closed and closes it again afterwards; a connection
          ' that is already open is left open. A query that matches nothing yields an empty table,
          ' not Nothing.
          daToExecute.Fill(dtToReturn)
          ' Assigning to the function name sets the return value. Leaving the Using blocks then
          ' disposes the adapter and the command.
          GetDataTableSort = dtToReturn
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      ' ThreadAbortException is caught ahead of the general handler and rethrown unchanged, so it
      ' keeps its own type instead of being wrapped in ApplicationException.
      Throw
    Catch ex As Exception
      ' The wrapper puts a fixed prefix in front of the original message and keeps the original
      ' exception as InnerException, so callers can still reach the underlying SqlException.
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " _
                    & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns the Customer rows whose columns equal the given parameters, one condition per
  ''' parameter, all joined with AND. With no parameters, no WHERE clause is added and the whole
  ''' table comes back.
  ''' </summary>
  Friend Shared Function GetDataTable _
  ( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter _
  ) As clsDtCustomer

    Try
      ' l_as gathers one condition string per parameter, in the order the parameters were passed.
      Dim l_as As New List(Of String)
      Dim sb As New StringBuilder
      With sb
        .Append("SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], ")
        .Append("[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], ")
        .Append("[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], ")
        .Append("[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], ")
        .Append("[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], ")
        .Append("[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], ")
        .Append("[ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], ")
        .Append("[Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], ")
        .Append("[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], ")
        .Append("[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], ")
        .Append("[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], ")
        .Append("[Vouchers], [SyncGuid], [EncryptedPassword] ")
        ' There is no trailing space here, so the WHERE text appended later has to start with its
        ' own space.
        .Append("FROM [Customer]")
      End With
      ' The column being compared comes from the parameter's own name, so "@StoreID" filters on
      ' [StoreID]. A name that matches no Customer column makes SQL Server reject the query.
      For Each sp As SqlParameter In aspParams
        ' The parameter name doubles as the SQL placeholder, so a name without '@' could not be
        ' bound. This check throws before any database work. Because it is inside the Try, the
        ' exception reaches the caller wrapped again by the general handler.
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' Trim removes '@' from both ends of the name: "@StoreID" becomes "[StoreID] = @StoreID".
        ' A parameter whose Value is DBNull gives "= NULL", which matches no rows under SQL
        ' Server's default ANSI_NULLS setting.
        l_as.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If l_as.Count > 0 Then
        ' Example: parameters @StoreID and @LastName give " WHERE [StoreID] = @StoreID AND
        ' [LastName] = @LastName". Join is the Visual Basic string Join over the collected
        ' conditions.
        sb.Append(" WHERE ").Append(Join(l_as.ToArray, " AND "))
      End If
      Using cmdToExecute As SqlCommand = scConnection.CreateCommand()
        cmdToExecute.Transaction = stTransaction
        cmdToExecute.CommandText = sb.ToString()
        ' AddRange attaches the caller's own SqlParameter objects. SqlParameterCollection refuses
        ' a parameter that already belongs to another collection, so a parameter still held by
        ' another command raises ArgumentException, which is wrapped like any other error.
        cmdToExecute.Parameters.AddRange(aspParams)
        Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
          Dim dtToReturn As New clsDtCustomer
          daToExecute.Fill(dtToReturn)
          GetDataTable = dtToReturn
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " _
                    & ex.Message, ex)
    End Try
  End Function


  ''' <summary>
  ''' Combines the equality filter of the parameter-based GetDataTable with the caller's ORDER BY
  ''' text. The WHERE clause, when there is one, goes in front of ORDER BY, as SQL requires.
  ''' </summary>
  Friend Shared Function GetDataTableSort _
  ( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter _
  ) As clsDtCustomer

    Try
      Dim l_as As New List(Of String)
      Dim sb As New StringBuilder
      With sb
        .Append("SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], ")
        .Append("[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], ")
        .Append("[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], ")
        .Append("[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], ")
        .Append("[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], ")
        .Append("[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], ")
        .Append("[ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], ")
        .Append("[Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], ")
        .Append("[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], ")
        .Append("[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], ")
        .Append("[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], ")
        .Append("[Vouchers], [SyncGuid], [EncryptedPassword] ")
        .Append("FROM [Customer]")
      End With
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        l_as.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If l_as.Count > 0 Then
        sb.Append(" WHERE ").Append(Join(l_as.ToArray, " AND "))
      End If
      ' ORDER BY is appended after the optional WHERE. For example, with no parameters and
      ' strOrderBy "[ID]", the text ends "FROM [Customer] ORDER BY [ID]".
      sb.Append(" ORDER BY ").Append(strOrderBy)
      Using cmdToExecute As SqlCommand = scConnection.CreateCommand()
        cmdToExecute.Transaction = stTransaction
        cmdToExecute.CommandText = sb.ToString()
        cmdToExecute.Parameters.AddRange(aspParams)
        Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
          Dim dtToReturn As New clsDtCustomer
          daToExecute.Fill(dtToReturn)
          GetDataTableSort = dtToReturn
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " _
                    & ex.Message, ex)
    End Try
  End Function


  ''' <summary>
  ''' Works like the parameter-based GetDataTable, except that string-valued parameters are compared
  ''' with LIKE instead of =, so pattern characters in their values act as wildcards.
  ''' </summary>
  Friend Shared Function GetDataTableLike _
  ( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter _
  ) As clsDtCustomer

    Try
      Dim l_as As New List(Of String)
      Dim sb As New StringBuilder
      With sb
        .Append("SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], ")
        .Append("[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], ")
        .Append("[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], ")
        .Append("[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], ")
        .Append("[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], ")
        .Append("[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], ")
        .Append("[ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], ")
        .Append("[Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], ")
        .Append("[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], ")
        .Append("[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], ")
        .Append("[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], ")
        .Append("[Vouchers], [SyncGuid], [EncryptedPassword] ")
        .Append("FROM [Customer]")
      End With
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' The operator depends on the runtime type of Value. "Sm%" for @LastName gives "[LastName]
        ' LIKE @LastName" and matches names beginning with Sm. An Integer 5 for @StoreID, or a
        ' DBNull value, gives an equality test. Nothing adds wildcards here, so the caller must
        ' put any % or _ in the value itself.
        If TypeOf sp.Value Is String Then
          l_as.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          l_as.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If l_as.Count > 0 Then
        ' Example: @LastName "Sm%" and @StoreID 5 give " WHERE [LastName] LIKE @LastName AND
        ' [StoreID] = @StoreID".
        sb.Append(" WHERE ").Append(Join(l_as.ToArray, " AND "))
      End If
      Using cmdToExecute As SqlCommand = scConnection.CreateCommand()
        cmdToExecute.Transaction = stTransaction
        cmdToExecute.CommandText = sb.ToString()
        cmdToExecute.Parameters.AddRange(aspParams)
        Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
          Dim dtToReturn As New clsDtCustomer
          daToExecute.Fill(dtToReturn)
          GetDataTableLike = dtToReturn
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " _
                    & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Applies the LIKE filtering of GetDataTableLike and then sorts by the caller's ORDER BY text.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort _
  ( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter _
  ) As clsDtCustomer

    Try
      Dim l_as As New List(Of String)
      Dim sb As New StringBuilder
      With sb
        .Append("SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], ")
        .Append("[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], ")
        .Append("[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], ")
        .Append("[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], ")
        .Append("[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], ")
        .Append("[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], ")
        .Append("[ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], ")
        .Append("[Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], ")
        .Append("[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], ")
        .Append("[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], ")
        .Append("[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], ")
        .Append("[Vouchers], [SyncGuid], [EncryptedPassword] ")
        .Append("FROM [Customer]")
      End With
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        If TypeOf sp.Value Is String Then
          l_as.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          l_as.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If l_as.Count > 0 Then
        sb.Append(" WHERE ").Append(Join(l_as.ToArray, " AND "))
      End If
      ' Example: @LastName "Sm%" with strOrderBy "[FirstName]" ends the query "WHERE [LastName]
      ' LIKE @LastName ORDER BY [FirstName]". With no parameters, only the ORDER BY follows the
      ' FROM clause.
      sb.Append(" ORDER BY ").Append(strOrderBy)
      Using cmdToExecute As SqlCommand = scConnection.CreateCommand()
        cmdToExecute.Transaction = stTransaction
        cmdToExecute.CommandText = sb.ToString()
        ' SqlClient binds parameters by name, so the order of aspParams need not match the order
        ' of the conditions, as long as each name appears in the text.
        cmdToExecute.Parameters.AddRange(aspParams)
        Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
          Dim dtToReturn As New clsDtCustomer
          daToExecute.Fill(dtToReturn)
          GetDataTableLikeSort = dtToReturn
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " _
                    & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns the Customer rows whose ID equals intID. The table comes back empty when no row has
  ''' that ID.
  ''' </summary>
  Friend Shared Function GetDataTable _
  ( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, _
    ByVal intID As Integer _
  ) As clsDtCustomer

    Try
      Dim sb As New StringBuilder
      With sb
        .Append("SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], ")
        .Append("[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], ")
        .Append("[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], ")
        .Append("[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], ")
        .Append("[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], ")
        .Append("[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], ")
        .Append("[ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], ")
        .Append("[Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], ")
        .Append("[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], ")
        .Append("[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], ")
        .Append("[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], ")
        .Append("[Vouchers], [SyncGuid], [EncryptedPassword] ")
        .Append("FROM [Customer] ")
        ' The placeholder "@ID" must match the name given to AddWithValue below, or execution
        ' fails because the parameter is undeclared.
        .Append("WHERE [ID] = @ID")
      End With
      Using cmdToExecute As SqlCommand = scConnection.CreateCommand()
        cmdToExecute.Transaction = stTransaction
        cmdToExecute.CommandText = sb.ToString()
        ' AddWithValue infers SqlDbType.Int from the Integer argument, so intID is sent as a typed
        ' value and is never spliced into the text.
        cmdToExecute.Parameters.AddWithValue("@ID", intID)
        Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
          Dim dtToReturn As New clsDtCustomer
          daToExecute.Fill(dtToReturn)
          GetDataTable = dtToReturn
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " _
                    & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Performs the same ID lookup as the ID-based GetDataTable, then sorts by strOrderBy.
  ''' </summary>
  Friend Shared Function GetDataTableSort _
  ( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, _
    ByVal intID As Integer _
  ) As clsDtCustomer

    Try
      Dim sb As New StringBuilder
      With sb
        .Append("SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], ")
        .Append("[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], ")
        .Append("[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], ")
        .Append("[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], ")
        .Append("[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], ")
        .Append("[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], ")
        .Append("[ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], ")
        .Append("[Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], ")
        .Append("[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], ")
        .Append("[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], ")
        .Append("[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], ")
        .Append("[Vouchers], [SyncGuid], [EncryptedPassword] ")
        .Append("FROM [Customer] ")
        ' The trailing space keeps the placeholder and the sort clause apart; without it the text
        ' would read "@IDORDER BY" and fail to parse.
        .Append("WHERE [ID] = @ID ")
        .Append("ORDER BY ").Append(strOrderBy)
      End With
      Using cmdToExecute As SqlCommand = scConnection.CreateCommand()
        cmdToExecute.Transaction = stTransaction
        cmdToExecute.CommandText = sb.ToString()
        cmdToExecute.Parameters.AddWithValue("@ID", intID)
        Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
          Dim dtToReturn As New clsDtCustomer
          daToExecute.Fill(dtToReturn)
          GetDataTableSort = dtToReturn
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " _
                    & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns all Customer rows inside a new clsDsCustomer instead of a standalone table.
  ''' </summary>
  Friend Shared Function GetDataSet _
  ( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction _
  ) As clsDsCustomer

    Try
      Dim sb As New StringBuilder
      With sb
        .Append("SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], ")
        .Append("[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], ")
        .Append("[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], ")
        .Append("[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], ")
        .Append("[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], ")
        .Append("[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], ")
        .Append("[ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], ")
        .Append("[Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], ")
        .Append("[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], ")
        .Append("[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], ")
        .Append("[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], ")
        .Append("[Vouchers], [SyncGuid], [EncryptedPassword] ")
        .Append("FROM [Customer]")
      End With
      Using cmdToExecute As SqlCommand = scConnection.CreateCommand()
        cmdToExecute.Transaction = stTransaction
        cmdToExecute.CommandText = sb.ToString()
        Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
          Dim dsToReturn As New clsDsCustomer
          ' Passing the table name "Customer" loads the rows into the data set's table of that
          ' name, creating it if the data set has none. Callers therefore find the rows under
          ' Tables("Customer") rather than under the adapter's default name "Table".
          daToExecute.Fill(dsToReturn, "Customer")
          GetDataSet = dsToReturn
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' This prefix names GetDataSet; the inner exception still carries the provider's details.
      Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " _
                    & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns all Customer rows in a new clsDsCustomer, ordered by strOrderBy, which is appended
  ''' verbatim just as in GetDataTableSort.
  ''' </summary>
  Friend Shared Function GetDataSetSort _
  ( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction _
  ) As clsDsCustomer

    Try
      Dim sb As New StringBuilder
      With sb
        .Append("SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], ")
        .Append("[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], ")
        .Append("[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], ")
        .Append("[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], ")
        .Append("[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], ")
        .Append("[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], ")
        .Append("[ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], ")
        .Append("[Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], ")
        .Append("[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], ")
        .Append("[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], ")
        .Append("[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], ")
        .Append("[Vouchers], [SyncGuid], [EncryptedPassword] ")
        .Append("FROM [Customer] ")
        ' "FROM [Customer] " ends with a space, so ORDER BY can follow directly, for example "FROM
        ' [Customer] ORDER BY [LastName]".
        .Append("ORDER BY ").Append(strOrderBy)
      End With
      Using cmdToExecute As SqlCommand = scConnection.CreateCommand()
        cmdToExecute.Transaction = stTransaction
        cmdToExecute.CommandText = sb.ToString()
        Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
          Dim dsToReturn As New clsDsCustomer
          ' As in GetDataSet, the rows go into the data set's "Customer" table, so sorted and
          ' unsorted callers read the same table name.
          daToExecute.Fill(dsToReturn, "Customer")
          GetDataSetSort = dsToReturn
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " _
                    & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Builds the same equality WHERE clause and parameter list as the parameter-based GetDataTable,
  ''' then fills the "Customer" table of a new clsDsCustomer. With no parameters it returns every
  ''' row.
  ''' </summary>
  Friend Shared Function GetDataSet _
  ( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter _
  ) As clsDsCustomer

    Try
      Dim l_as As New List(Of String)
      Dim sb As New StringBuilder
      With sb
        .Append("SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], ")
        .Append("[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], ")
        .Append("[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], ")
        .Append("[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], ")
        .Append("[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], ")
        .Append("[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], ")
        .Append("[ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], ")
        .Append("[Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], ")
        .Append("[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], ")
        .Append("[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], ")
        .Append("[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], ")
        .Append("[Vouchers], [SyncGuid], [EncryptedPassword] ")
        .Append("FROM [Customer]")
      End With
      For Each sp As SqlParameter In aspParams
        ' As in the table versions, a name without '@' stops the query before it runs and reaches
        ' the caller wrapped by the general handler.
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        l_as.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If l_as.Count > 0 Then
        ' Example: a single parameter @ID with value 7 yields " WHERE [ID] = @ID", which gives the
        ' same result as the ID-based GetDataTable but inside a data set.
        sb.Append(" WHERE ").Append(Join(l_as.ToArray, " AND "))
      End If
      Using cmdToExecute As SqlCommand = scConnection.CreateCommand()
        cmdToExecute.Transaction = stTransaction
        cmdToExecute.CommandText = sb.ToString()
        ' The caller's parameter objects become part of this command's collection; a parameter
        ' object still held by another command is refused with ArgumentException.
        cmdToExecute.Parameters.AddRange(aspParams)
        Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
          Dim dsToReturn As New clsDsCustomer
          daToExecute.Fill(dsToReturn, "Customer")
          GetDataSet = dsToReturn
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Any failure, including the check on parameter names, arrives here and is rethrown as
      ' ApplicationException with the original exception as InnerException.
      Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " _
                    & ex.Message, ex)
    End Try
  End Function

End Class
