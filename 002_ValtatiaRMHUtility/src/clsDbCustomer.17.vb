' Reads rows of the Customer table into datasets through shared query methods that select the same
' fixed column list and differ only in how they filter, sort and connect. The filtering variants
' turn each SqlParameter into a WHERE condition on the column named by that parameter and join the
' conditions with AND; the Like variants switch String values to LIKE. The sort variants check the
' caller's ORDER BY text against cstrOrderByPattern before appending it. GetDataSet and GetRecord
' run on a connection and optional transaction from the caller and return a new clsDsCustomer,
' while the Fill methods open their own connection from g_strConnectionString and load a dataset
' the caller supplies. ThreadAbortException is rethrown unchanged, and every other failure is
' wrapped in an ApplicationException that keeps the original as its inner exception.
Option Explicit On
Option Infer Off
Option Strict On

Imports Valtatia.RMHUtility.mdlDeclaration
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCustomer

#Region "Select"

#Region "GetDataSet functions (sort and not sort and Parameters)"
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
        Try
            '   Local variables
            Dim strSQL As String
            Dim dsTmp As clsDsCustomer

            '   Build list of parameters
            Dim lstParams As New List(Of String)
            Dim spCurr As SqlParameter

            '   Build list of selection parameters, if any
            strSQL = "" &
"SELECT [AccountNumber], " &
"[AccountTypeID], " &
"[Address2], " &
"[AssessFinanceCharges], " &
"[Company], " &
"[Country], " &
"[CustomDate1], " &
"[CustomDate2], " &
"[CustomDate3], " &
"[CustomDate4], " &
"[CustomDate5], " &
"[CustomNumber1], " &
"[CustomNumber2], " &
"[CustomNumber3], " &
"[CustomNumber4], " &
"[CustomNumber5], " &
"[CustomText1], " &
"[CustomText2], " &
"[CustomText3], " &
"[CustomText4], " &
"[CustomText5], " &
"[GlobalCustomer], " &
"[HQID], " &
"[LastStartingDate], " &
"[LastClosingDate], " &
"[LastUpdated], " &
"[LimitPurchase], " &
"[LastClosingBalance], " &
"[PrimaryShipToID], " &
"[State], " &
"[StoreID], " &
"[ID], " &
"[LayawayCustomer], " &
"[Employee], " &
"[FirstName], " &
"[LastName], " &
"[Address], " &
"[City], " &
"[Zip], " &
"[AccountBalance], " &
"[CreditLimit], " &
"[TotalSales], " &
"[AccountOpened], " &
"[LastVisit], " &
"[TotalVisits], " &
"[TotalSavings], " &
"[CurrentDiscount], " &
"[PriceLevel], " &
"[TaxExempt], " &
"[Notes], " &
"[Title], " &
"[EmailAddress], " &
"[DBTimeStamp], " &
"[TaxNumber], " &
"[PictureName], " &
"[DefaultShippingServiceID], " &
"[PhoneNumber], " &
"[FaxNumber], " &
"[CashierID], " &
"[SalesRepID], " &
"[Vouchers], " &
"[SyncGuid], " &
"[EncryptedPassword] " &
"FROM [Customer]"
            ' The parameter name without its '@' is pasted into the SQL as the column name inside
            ' brackets, so a name that matches no Customer column only fails when SQL Server runs
            ' the statement.
            For Each spCurr In aspParams
                ' The '@' check is the only check made on the name. It runs for each parameter in
                ' order, and the first bad name throws before any SQL is sent.
                If spCurr.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name. Two parameters @City and @Zip give
                ' [City] = @City and [Zip] = @Zip, which are then joined as WHERE [City] = @City
                ' AND [Zip] = @Zip.
                lstParams.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
            Next
            ' An empty parameter array adds no WHERE clause and returns every row. Conditions are
            ' always combined with AND, so this method cannot express alternatives.
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
            ' The sort text is pasted into the SQL, so it may hold only column names, each
            ' optionally followed by ASC or DESC. "[LastName] DESC, [FirstName]"
            ' passes, while any text with ';', quotes or parentheses is rejected before a command
            ' is built.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' Validation runs before this append, so a rejected sort text never reaches a command.
            ' Nothing skips both steps. A blank string is first checked against the pattern and,
            ' only if the pattern accepts it, is then dropped here by the Trim test, which leaves
            ' the rows in no defined order.
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSQL &= " ORDER BY " & strOrderBy

            '   Create command
            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The caller's SqlParameter objects are attached to this command's collection. A
                ' SqlParameter that is still held by another command's collection cannot be added
                ' again, so callers should build fresh parameters for each call.
                cmdTmp.Parameters.AddRange(aspParams)
                '   Create adapter
                Using adaTmp As New SqlDataAdapter(cmdTmp)
                    '   Create and fill dataset
                    dsTmp = New clsDsCustomer
                    ' If scConnection is closed, Fill opens it and closes it again afterwards.
                    ' Rows go into the dataset's table named Customer, and result columns are
                    ' matched to that table's columns by name.
                    adaTmp.Fill(dsTmp, "Customer")
                    Return dsTmp
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as it is, so an aborting thread is not turned into
            ' an ordinary ApplicationException by the next handler.
            Throw
        Catch ex As Exception
            ' Any other failure is wrapped with this method-name prefix and the original as
            ' InnerException, so callers see a single exception type. This includes the
            ' parameter-name and sort checks above, which throw inside the Try and are therefore
            ' wrapped a second time.
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
        Try
            '   Local variables
            Dim strSQL As String
            Dim dsTmp As clsDsCustomer

            '   Build list of parameters
            Dim lstParams As New List(Of String)
            Dim spCurr As SqlParameter

            '   Build list of selection parameters, if any
            strSQL = "" &
"SELECT [AccountNumber], " &
"[AccountTypeID], " &
"[Address2], " &
"[AssessFinanceCharges], " &
"[Company], " &
"[Country], " &
"[CustomDate1], " &
"[CustomDate2], " &
"[CustomDate3], " &
"[CustomDate4], " &
"[CustomDate5], " &
"[CustomNumber1], " &
"[CustomNumber2], " &
"[CustomNumber3], " &
"[CustomNumber4], " &
"[CustomNumber5], " &
"[CustomText1], " &
"[CustomText2], " &
"[CustomText3], " &
"[CustomText4], " &
"[CustomText5], " &
"[GlobalCustomer], " &
"[HQID], " &
"[LastStartingDate], " &
"[LastClosingDate], " &
"[LastUpdated], " &
"[LimitPurchase], " &
"[LastClosingBalance], " &
"[PrimaryShipToID], " &
"[State], " &
"[StoreID], " &
"[ID], " &
"[LayawayCustomer], " &
"[Employee], " &
"[FirstName], " &
"[LastName], " &
"[Address], " &
"[City], " &
"[Zip], " &
"[AccountBalance], " &
"[CreditLimit], " &
"[TotalSales], " &
"[AccountOpened], " &
"[LastVisit], " &
"[TotalVisits], " &
"[TotalSavings], " &
"[CurrentDiscount], " &
"[PriceLevel], " &
"[TaxExempt], " &
"[Notes], " &
"[Title], " &
"[EmailAddress], " &
"[DBTimeStamp], " &
"[TaxNumber], " &
"[PictureName], " &
"[DefaultShippingServiceID], " &
"[PhoneNumber], " &
"[FaxNumber], " &
"[CashierID], " &
"[SalesRepID], " &
"[Vouchers], " &
"[SyncGuid], " &
"[EncryptedPassword] " &
"FROM [Customer]"
            For Each spCurr In aspParams
                If spCurr.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                End If
                ' The test looks at the runtime type of Value. A DBNull.Value or any non-String
                ' value falls back to =. A String with no '%' or '_' in it behaves much like an
                ' exact match.
                If TypeOf (spCurr.Value) Is String Then
                    lstParams.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
                Else
                    lstParams.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
                End If
            Next
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

            '   Create command
            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTmp.Parameters.AddRange(aspParams)
                '   Create adapter
                Using adaTmp As New SqlDataAdapter(cmdTmp)
                    '   Create and fill dataset
                    dsTmp = New clsDsCustomer
                    adaTmp.Fill(dsTmp, "Customer")
                    Return dsTmp
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message prefix names GetDataSet, so log text from this method reads the same as
            ' text from the other GetDataSet variants.
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Combines the LIKE-or-equals filtering of GetDataSetLike with the sort handling of
    ''' GetDataSetSort. The WHERE clause is built first, and strOrderBy is then checked and appended
    ''' after it, because ORDER BY must follow WHERE in the statement.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
        Try
            '   Local variables
            Dim strSQL As String
            Dim dsTmp As clsDsCustomer

            '   Build list of parameters
            Dim lstParams As New List(Of String)
            Dim spCurr As SqlParameter

            '   Build list of selection parameters, if any
            strSQL = "" &
"SELECT [AccountNumber], " &
"[AccountTypeID], " &
"[Address2], " &
"[AssessFinanceCharges], " &
"[Company], " &
"[Country], " &
"[CustomDate1], " &
"[CustomDate2], " &
"[CustomDate3], " &
"[CustomDate4], " &
"[CustomDate5], " &
"[CustomNumber1], " &
"[CustomNumber2], " &
"[CustomNumber3], " &
"[CustomNumber4], " &
"[CustomNumber5], " &
"[CustomText1], " &
"[CustomText2], " &
"[CustomText3], " &
"[CustomText4], " &
"[CustomText5], " &
"[GlobalCustomer], " &
"[HQID], " &
"[LastStartingDate], " &
"[LastClosingDate], " &
"[LastUpdated], " &
"[LimitPurchase], " &
"[LastClosingBalance], " &
"[PrimaryShipToID], " &
"[State], " &
"[StoreID], " &
"[ID], " &
"[LayawayCustomer], " &
"[Employee], " &
"[FirstName], " &
"[LastName], " &
"[Address], " &
"[City], " &
"[Zip], " &
"[AccountBalance], " &
"[CreditLimit], " &
"[TotalSales], " &
"[AccountOpened], " &
"[LastVisit], " &
"[TotalVisits], " &
"[TotalSavings], " &
"[CurrentDiscount], " &
"[PriceLevel], " &
"[TaxExempt], " &
"[Notes], " &
"[Title], " &
"[EmailAddress], " &
"[DBTimeStamp], " &
"[TaxNumber], " &
"[PictureName], " &
"[DefaultShippingServiceID], " &
"[PhoneNumber], " &
"[FaxNumber], " &
"[CashierID], " &
"[SalesRepID], " &
"[Vouchers], " &
"[SyncGuid], " &
"[EncryptedPassword] " &
"FROM [Customer]"
            For Each spCurr In aspParams
                If spCurr.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                End If
                ' Same String test as GetDataSetLike, so adding a sort does not change which
                ' conditions use LIKE.
                If TypeOf (spCurr.Value) Is String Then
                    lstParams.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
                Else
                    lstParams.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
                End If
            Next
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
            ' An invalid sort text throws here, after the WHERE text is built but before any
            ' command exists or any call reaches the server.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' IsNullOrWhiteSpace gives the same outcome as the Trim length test in GetDataSetSort:
            ' Nothing or blank text adds no ORDER BY clause.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

            '   Create command
            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTmp.Parameters.AddRange(aspParams)
                '   Create adapter
                Using adaTmp As New SqlDataAdapter(cmdTmp)
                    '   Create and fill dataset
                    dsTmp = New clsDsCustomer
                    adaTmp.Fill(dsTmp, "Customer")
                    Return dsTmp
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Reads the Customer rows whose ID equals intID and returns them in a new clsDsCustomer. When
    ''' no row matches, the Customer table is present but empty; the result is not Nothing. The
    ''' query and behaviour are the same as GetRecord by ID.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32) As clsDsCustomer
        Try
            '   Local variables
            Dim strSQL As String
            Dim dsTmp As clsDsCustomer

            strSQL = "" &
"SELECT [AccountNumber], " &
"[AccountTypeID], " &
"[Address2], " &
"[AssessFinanceCharges], " &
"[Company], " &
"[Country], " &
"[CustomDate1], " &
"[CustomDate2], " &
"[CustomDate3], " &
"[CustomDate4], " &
"[CustomDate5], " &
"[CustomNumber1], " &
"[CustomNumber2], " &
"[CustomNumber3], " &
"[CustomNumber4], " &
"[CustomNumber5], " &
"[CustomText1], " &
"[CustomText2], " &
"[CustomText3], " &
"[CustomText4], " &
"[CustomText5], " &
"[GlobalCustomer], " &
"[HQID], " &
"[LastStartingDate], " &
"[LastClosingDate], " &
"[LastUpdated], " &
"[LimitPurchase], " &
"[LastClosingBalance], " &
"[PrimaryShipToID], " &
"[State], " &
"[StoreID], " &
"[ID], " &
"[LayawayCustomer], " &
"[Employee], " &
"[FirstName], " &
"[LastName], " &
"[Address], " &
"[City], " &
"[Zip], " &
"[AccountBalance], " &
"[CreditLimit], " &
"[TotalSales], " &
"[AccountOpened], " &
"[LastVisit], " &
"[TotalVisits], " &
"[TotalSavings], " &
"[CurrentDiscount], " &
"[PriceLevel], " &
"[TaxExempt], " &
"[Notes], " &
"[Title], " &
"[EmailAddress], " &
"[DBTimeStamp], " &
"[TaxNumber], " &
"[PictureName], " &
"[DefaultShippingServiceID], " &
"[PhoneNumber], " &
"[FaxNumber], " &
"[CashierID], " &
"[SalesRepID], " &
"[Vouchers], " &
"[SyncGuid], " &
"[EncryptedPassword] " &
"FROM [Customer] WHERE [ID] = @ID"
            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' AddWithValue infers SqlDbType.Int from the Int32 argument, so the ID is sent as
                ' a typed parameter and is never pasted into the SQL text.
                cmdTmp.Parameters.AddWithValue("@ID", intID)
                Using adaTmp As New SqlDataAdapter(cmdTmp)
                    '   Create and fill dataset
                    dsTmp = New clsDsCustomer
                    adaTmp.Fill(dsTmp, "Customer")
                    Return dsTmp
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "GetRecord functions (sort and not sort and Parameters)"
    ''' <summary>
    ''' Same query as GetDataSet by ID. Callers read the row from the returned dataset's Customer
    ''' table and must check for zero rows before using it.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32) As clsDsCustomer
        Try
            '   Local variables
            Dim strSQL As String
            Dim dsTmp As clsDsCustomer

            strSQL = "" &
"SELECT [AccountNumber], " &
"[AccountTypeID], " &
"[Address2], " &
"[AssessFinanceCharges], " &
"[Company], " &
"[Country], " &
"[CustomDate1], " &
"[CustomDate2], " &
"[CustomDate3], " &
"[CustomDate4], " &
"[CustomDate5], " &
"[CustomNumber1], " &
"[CustomNumber2], " &
"[CustomNumber3], " &
"[CustomNumber4], " &
"[CustomNumber5], " &
"[CustomText1], " &
"[CustomText2], " &
"[CustomText3], " &
"[CustomText4], " &
"[CustomText5], " &
"[GlobalCustomer], " &
"[HQID], " &
"[LastStartingDate], " &
"[LastClosingDate], " &
"[LastUpdated], " &
"[LimitPurchase], " &
"[LastClosingBalance], " &
"[PrimaryShipToID], " &
"[State], " &
"[StoreID], " &
"[ID], " &
"[LayawayCustomer], " &
"[Employee], " &
"[FirstName], " &
"[LastName], " &
"[Address], " &
"[City], " &
"[Zip], " &
"[AccountBalance], " &
"[CreditLimit], " &
"[TotalSales], " &
"[AccountOpened], " &
"[LastVisit], " &
"[TotalVisits], " &
"[TotalSavings], " &
"[CurrentDiscount], " &
"[PriceLevel], " &
"[TaxExempt], " &
"[Notes], " &
"[Title], " &
"[EmailAddress], " &
"[DBTimeStamp], " &
"[TaxNumber], " &
"[PictureName], " &
"[DefaultShippingServiceID], " &
"[PhoneNumber], " &
"[FaxNumber], " &
"[CashierID], " &
"[SalesRepID], " &
"[Vouchers], " &
"[SyncGuid], " &
"[EncryptedPassword] " &
"FROM [Customer] WHERE [ID] = @ID"
            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The parameter is created fresh inside each call, so this overload has no
                ' caller-owned SqlParameter to attach to a second command.
                cmdTmp.Parameters.AddWithValue("@ID", intID)
                Using adaTmp As New SqlDataAdapter(cmdTmp)
                    '   Create and fill dataset
                    dsTmp = New clsDsCustomer
                    adaTmp.Fill(dsTmp, "Customer")
                    Return dsTmp
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
        Try
            '   Local variables
            Dim strSQL As String
            Dim dsTmp As clsDsCustomer

            '   Build list of parameters
            Dim lstParams As New List(Of String)
            Dim spCurr As SqlParameter

            '   Build list of selection parameters, if any
            strSQL = "" &
"SELECT [AccountNumber], " &
"[AccountTypeID], " &
"[Address2], " &
"[AssessFinanceCharges], " &
"[Company], " &
"[Country], " &
"[CustomDate1], " &
"[CustomDate2], " &
"[CustomDate3], " &
"[CustomDate4], " &
"[CustomDate5], " &
"[CustomNumber1], " &
"[CustomNumber2], " &
"[CustomNumber3], " &
"[CustomNumber4], " &
"[CustomNumber5], " &
"[CustomText1], " &
"[CustomText2], " &
"[CustomText3], " &
"[CustomText4], " &
"[CustomText5], " &
"[GlobalCustomer], " &
"[HQID], " &
"[LastStartingDate], " &
"[LastClosingDate], " &
"[LastUpdated], " &
"[LimitPurchase], " &
"[LastClosingBalance], " &
"[PrimaryShipToID], " &
"[State], " &
"[StoreID], " &
"[ID], " &
"[LayawayCustomer], " &
"[Employee], " &
"[FirstName], " &
"[LastName], " &
"[Address], " &
"[City], " &
"[Zip], " &
"[AccountBalance], " &
"[CreditLimit], " &
"[TotalSales], " &
"[AccountOpened], " &
"[LastVisit], " &
"[TotalVisits], " &
"[TotalSavings], " &
"[CurrentDiscount], " &
"[PriceLevel], " &
"[TaxExempt], " &
"[Notes], " &
"[Title], " &
"[EmailAddress], " &
"[DBTimeStamp], " &
"[TaxNumber], " &
"[PictureName], " &
"[DefaultShippingServiceID], " &
"[PhoneNumber], " &
"[FaxNumber], " &
"[CashierID], " &
"[SalesRepID], " &
"[Vouchers], " &
"[SyncGuid], " &
"[EncryptedPassword] " &
"FROM [Customer]"
            For Each spCurr In aspParams
                If spCurr.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                End If
                lstParams.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
            Next
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

            '   Create command
            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTmp.Parameters.AddRange(aspParams)
                '   Create adapter
                Using adaTmp As New SqlDataAdapter(cmdTmp)
                    '   Create and fill dataset
                    dsTmp = New clsDsCustomer
                    adaTmp.Fill(dsTmp, "Customer")
                    Return dsTmp
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
        Try
            '   Local variables
            Dim strSQL As String
            Dim dsTmp As clsDsCustomer

            '   Build list of parameters
            Dim lstParams As New List(Of String)
            Dim spCurr As SqlParameter

            '   Build list of selection parameters, if any
            strSQL = "" &
"SELECT [AccountNumber], " &
"[AccountTypeID], " &
"[Address2], " &
"[AssessFinanceCharges], " &
"[Company], " &
"[Country], " &
"[CustomDate1], " &
"[CustomDate2], " &
"[CustomDate3], " &
"[CustomDate4], " &
"[CustomDate5], " &
"[CustomNumber1], " &
"[CustomNumber2], " &
"[CustomNumber3], " &
"[CustomNumber4], " &
"[CustomNumber5], " &
"[CustomText1], " &
"[CustomText2], " &
"[CustomText3], " &
"[CustomText4], " &
"[CustomText5], " &
"[GlobalCustomer], " &
"[HQID], " &
"[LastStartingDate], " &
"[LastClosingDate], " &
"[LastUpdated], " &
"[LimitPurchase], " &
"[LastClosingBalance], " &
"[PrimaryShipToID], " &
"[State], " &
"[StoreID], " &
"[ID], " &
"[LayawayCustomer], " &
"[Employee], " &
"[FirstName], " &
"[LastName], " &
"[Address], " &
"[City], " &
"[Zip], " &
"[AccountBalance], " &
"[CreditLimit], " &
"[TotalSales], " &
"[AccountOpened], " &
"[LastVisit], " &
"[TotalVisits], " &
"[TotalSavings], " &
"[CurrentDiscount], " &
"[PriceLevel], " &
"[TaxExempt], " &
"[Notes], " &
"[Title], " &
"[EmailAddress], " &
"[DBTimeStamp], " &
"[TaxNumber], " &
"[PictureName], " &
"[DefaultShippingServiceID], " &
"[PhoneNumber], " &
"[FaxNumber], " &
"[CashierID], " &
"[SalesRepID], " &
"[Vouchers], " &
"[SyncGuid], " &
"[EncryptedPassword] " &
"FROM [Customer]"
            For Each spCurr In aspParams
                If spCurr.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                End If
                If TypeOf (spCurr.Value) Is String Then
                    lstParams.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
                Else
                    lstParams.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
                End If
            Next
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

            '   Create command
            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTmp.Parameters.AddRange(aspParams)
                '   Create adapter
                Using adaTmp As New SqlDataAdapter(cmdTmp)
                    '   Create and fill dataset
                    dsTmp = New clsDsCustomer
                    adaTmp.Fill(dsTmp, "Customer")
                    Return dsTmp
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The prefix names GetRecord for both the exact-match and LIKE variants, so the
            ' message alone does not tell them apart.
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "Fill Functions (sort and not sort and Parameters)"
    ''' <summary>
    ''' Fill user supplied dataset with Customer data
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <remarks></remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet)
        Try
            '   Local variables
            Dim strSQL As String

            ' The whole Customer table is read with no filter and no ORDER BY, so the row order is
            ' whatever SQL Server returns.
            strSQL = "" &
"SELECT [AccountNumber], " &
"[AccountTypeID], " &
"[Address2], " &
"[AssessFinanceCharges], " &
"[Company], " &
"[Country], " &
"[CustomDate1], " &
"[CustomDate2], " &
"[CustomDate3], " &
"[CustomDate4], " &
"[CustomDate5], " &
"[CustomNumber1], " &
"[CustomNumber2], " &
"[CustomNumber3], " &
"[CustomNumber4], " &
"[CustomNumber5], " &
"[CustomText1], " &
"[CustomText2], " &
"[CustomText3], " &
"[CustomText4], " &
"[CustomText5], " &
"[GlobalCustomer], " &
"[HQID], " &
"[LastStartingDate], " &
"[LastClosingDate], " &
"[LastUpdated], " &
"[LimitPurchase], " &
"[LastClosingBalance], " &
"[PrimaryShipToID], " &
"[State], " &
"[StoreID], " &
"[ID], " &
"[LayawayCustomer], " &
"[Employee], " &
"[FirstName], " &
"[LastName], " &
"[Address], " &
"[City], " &
"[Zip], " &
"[AccountBalance], " &
"[CreditLimit], " &
"[TotalSales], " &
"[AccountOpened], " &
"[LastVisit], " &
"[TotalVisits], " &
"[TotalSavings], " &
"[CurrentDiscount], " &
"[PriceLevel], " &
"[TaxExempt], " &
"[Notes], " &
"[Title], " &
"[EmailAddress], " &
"[DBTimeStamp], " &
"[TaxNumber], " &
"[PictureName], " &
"[DefaultShippingServiceID], " &
"[PhoneNumber], " &
"[FaxNumber], " &
"[CashierID], " &
"[SalesRepID], " &
"[Vouchers], " &
"[SyncGuid], " &
"[EncryptedPassword] " &
"FROM [Customer]"
            ' Each call opens a new connection from g_strConnectionString and uses no transaction,
            ' so this read takes no part in any transaction the caller holds on another
            ' connection.
            Using cnTmp As New SqlConnection(g_strConnectionString)
                cnTmp.Open()
                Using cmdTmp As New SqlCommand(strSQL, cnTmp)
                    Using adaTmp As New SqlDataAdapter(cmdTmp)
                        ' Rows are loaded into the caller's dataset under the table name Customer.
                        ' If that table already exists and has a primary key, rows with matching
                        ' keys are refreshed and the others are appended. Without a key every row
                        ' is appended, so calling Fill twice on a keyless table doubles its rows.
                        adaTmp.Fill(dsDataSet, "Customer")
                    End Using
                End Using
                cnTmp.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' A null dsDataSet or a failure to connect also ends up here and reaches the caller
            ' wrapped, with the prefix Fill.
            Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Sub ' Fill Data Set
    ''' <summary>
    ''' Loads the whole Customer table into dsDataSet in the order given by strOrderBy. The sort
    ''' text is checked before any SQL is built or any connection is opened.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)
        Try
            '   Local variables
            Dim strSQL As String

            ' Only column names, each optionally followed by ASC or DESC, are allowed, because
            ' strOrderBy is concatenated straight into the SQL.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' When strOrderBy is Nothing or blank, the clause becomes ORDER BY (SELECT NULL),
            ' which is valid syntax that imposes no order, so the statement never ends in a bare
            ' ORDER BY. Nothing skips the pattern check; a blank string is checked first and
            ' reaches this fallback only if the pattern accepts it.
            strSQL = "" &
"SELECT [AccountNumber], " &
"[AccountTypeID], " &
"[Address2], " &
"[AssessFinanceCharges], " &
"[Company], " &
"[Country], " &
"[CustomDate1], " &
"[CustomDate2], " &
"[CustomDate3], " &
"[CustomDate4], " &
"[CustomDate5], " &
"[CustomNumber1], " &
"[CustomNumber2], " &
"[CustomNumber3], " &
"[CustomNumber4], " &
"[CustomNumber5], " &
"[CustomText1], " &
"[CustomText2], " &
"[CustomText3], " &
"[CustomText4], " &
"[CustomText5], " &
"[GlobalCustomer], " &
"[HQID], " &
"[LastStartingDate], " &
"[LastClosingDate], " &
"[LastUpdated], " &
"[LimitPurchase], " &
"[LastClosingBalance], " &
"[PrimaryShipToID], " &
"[State], " &
"[StoreID], " &
"[ID], " &
"[LayawayCustomer], " &
"[Employee], " &
"[FirstName], " &
"[LastName], " &
"[Address], " &
"[City], " &
"[Zip], " &
"[AccountBalance], " &
"[CreditLimit], " &
"[TotalSales], " &
"[AccountOpened], " &
"[LastVisit], " &
"[TotalVisits], " &
"[TotalSavings], " &
"[CurrentDiscount], " &
"[PriceLevel], " &
"[TaxExempt], " &
"[Notes], " &
"[Title], " &
"[EmailAddress], " &
"[DBTimeStamp], " &
"[TaxNumber], " &
"[PictureName], " &
"[DefaultShippingServiceID], " &
"[PhoneNumber], " &
"[FaxNumber], " &
"[CashierID], " &
"[SalesRepID], " &
"[Vouchers], " &
"[SyncGuid], " &
"[EncryptedPassword] " &
"FROM [Customer] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            ' As in Fill, a fresh connection is opened for each call without a transaction, and
            ' the Using block closes it even when loading throws.
            Using cnTmp As New SqlConnection(g_strConnectionString)
                cnTmp.Open()
                Using cmdTmp As New SqlCommand(strSQL, cnTmp)
                    Using adaTmp As New SqlDataAdapter(cmdTmp)
                        ' Same merge rules as the unsorted Fill. Rows that are appended keep the
                        ' server's order, but rows refreshed by primary key keep their existing
                        ' position in the caller's table.
                        adaTmp.Fill(dsDataSet, "Customer")
                    End Using
                End Using
                cnTmp.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The prefix reads Fill, the same as the unsorted overloads, so a sort rejected by the
            ' pattern surfaces under that name with the sort message as its inner text.
            Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Sub ' Fill Data Set
    ''' <summary>
    ''' Fill user supplied dataset with Customer data
    ''' </summary>
    ''' <param name="dsDataSet"></param>
    ''' <param name="aspParams"></param>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
        Try
            '   Local variables
            Dim strSQL As String

            '   Build list of parameters
            Dim lstParams As New List(Of String)
            Dim spCurr As SqlParameter

            '   Build list of selection parameters, if any
            strSQL = "" &
"SELECT [AccountNumber], " &
"[AccountTypeID], " &
"[Address2], " &
"[AssessFinanceCharges], " &
"[Company], " &
"[Country], " &
"[CustomDate1], " &
"[CustomDate2], " &
"[CustomDate3], " &
"[CustomDate4], " &
"[CustomDate5], " &
"[CustomNumber1], " &
"[CustomNumber2], " &
"[CustomNumber3], " &
"[CustomNumber4], " &
"[CustomNumber5], " &
"[CustomText1], " &
"[CustomText2], " &
"[CustomText3], " &
"[CustomText4], " &
"[CustomText5], " &
"[GlobalCustomer], " &
"[HQID], " &
"[LastStartingDate], " &
"[LastClosingDate], " &
"[LastUpdated], " &
"[LimitPurchase], " &
"[LastClosingBalance], " &
"[PrimaryShipToID], " &
"[State], " &
"[StoreID], " &
"[ID], " &
"[LayawayCustomer], " &
"[Employee], " &
"[FirstName], " &
"[LastName], " &
"[Address], " &
"[City], " &
"[Zip], " &
"[AccountBalance], " &
"[CreditLimit], " &
"[TotalSales], " &
"[AccountOpened], " &
"[LastVisit], " &
"[TotalVisits], " &
"[TotalSavings], " &
"[CurrentDiscount], " &
"[PriceLevel], " &
"[TaxExempt], " &
"[Notes], " &
"[Title], " &
"[EmailAddress], " &
"[DBTimeStamp], " &
"[TaxNumber], " &
"[PictureName], " &
"[DefaultShippingServiceID], " &
"[PhoneNumber], " &
"[FaxNumber], " &
"[CashierID], " &
"[SalesRepID], " &
"[Vouchers], " &
"[SyncGuid], " &
"[EncryptedPassword] " &
"FROM [Customer]"
            ' Parameters become exact-match conditions the same way as in GetRecord. Each name is
            ' checked for a leading '@' before any connection is opened, so a bad name costs no
            ' round trip.
            For Each spCurr In aspParams
                If spCurr.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                End If
                lstParams.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
            Next
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

            ' Unlike GetRecord, the connection comes from g_strConnectionString and not from the
            ' caller, so the filter runs on a short-lived connection with no transaction.
            Using cnTmp As New SqlConnection(g_strConnectionString)
                cnTmp.Open()
                '   Create command
                Using cmdTmp As New SqlCommand(strSQL, cnTmp)
                    ' Adding the caller's parameters ties them to this command's collection.
                    ' Passing the same SqlParameter objects to another call while they are still
                    ' attached raises an ArgumentException, which surfaces wrapped as an
                    ' ApplicationException.
                    cmdTmp.Parameters.AddRange(aspParams)
                    '   Create adapter
                    Using adaTmp As New SqlDataAdapter(cmdTmp)
                        ' Loads into the caller's table named Customer with the same
                        ' append-or-refresh-by-key behaviour as the unfiltered Fill. Filtered
                        ' calls therefore add to rows already loaded and do not replace them.
                        adaTmp.Fill(dsDataSet, "Customer")
                    End Using
                End Using
                cnTmp.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#End Region

End Class
