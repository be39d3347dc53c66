Partial Friend NotInheritable Class clsDbCustomer

#Region "Generated Code"

#Region "Public Methods - Get a DataSet"
    ''' <summary>Returns the rows with the given ID from the datasource as a DataSet, sorted by the given expression.</summary>
    ''' <returns>clsDsCustomer.
    ''' </returns>
    ''' <remarks>Creates new DataSet</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsCustomer

        ' The sort text is pasted into the SQL because column names cannot be sent as parameters,
        ' so the pattern check below is the only limit on it. It allows only a comma-separated list
        ' of column names, each optionally followed by ASC or DESC. "LastName DESC, [FirstName]"
        ' passes, while text with a semicolon, a dash, a quote or parentheses is rejected. Nothing
        ' or an empty string also passes and leaves the order unspecified.
        Try

            '---- check the sort expression
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' This is thrown inside the Try, so the generic catch below wraps it a second
                ' time. Callers get an ApplicationException whose inner exception carries this
                ' message.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            '---- build SQL text
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] WHERE [ID] = @ID ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            '---- create the connection object
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)

                '---- open connection
                scConnection.Open()

                '---- create the command
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    '---- add parameters
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    '---- create a DataAdapter and DataTable
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        '---- create new DataSet
                        GetDataSetSort = New clsDsCustomer

                        '---- fill the DataSet
                        sdaDataAdapter.Fill(GetDataSetSort, "Customer")

                    End Using 'sdaDataAdapter - disposed

                End Using 'scCommand - disposed

                '---- close connection
                scConnection.Close()

            End Using 'scConnection - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            ' The message names GetDataSet, so errors from this method appear under that name.
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "Public Methods - Get a DataRow"

    ''' <summary>Returns the row with the given ID from the datasource as a DataSet</summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsCustomer

        ' This method opens its own connection from g_strConnectionString. The Using closes that
        ' connection even when Fill throws and the explicit Close is skipped. When no row has this
        ' ID, the Customer table in the returned DataSet is empty.
        Try

            '---- build SQL text
            Dim strSQL As String

            ' Rows go into the table named "Customer". That name has to match the typed table in
            ' clsDsCustomer, or Fill adds a separate table instead.
            strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] WHERE [ID] = @ID"

            '---- create the connection object
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)

                '---- open connection
                scConnection.Open()

                '---- create the command
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    '---- add parameters
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    '---- create a DataAdapter and DataTable
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        '---- create new DataSet
                        GetRecord = New clsDsCustomer

                        '---- fill the DataSet
                        sdaDataAdapter.Fill(GetRecord, "Customer")

                    End Using 'sdaDataAdapter - disposed

                End Using 'scCommand - disposed

                '---- close connection
                scConnection.Close()

            End Using 'scConnection - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Returns the rows matching all given parameters from the datasource as a DataSet</summary>
    ''' <returns>clsDsCustomer.
    ''' </returns>
    ''' <remarks>Creates new DataSet</remarks>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

        ' The same SqlParameter objects are added to the command below. ADO.NET rejects a
        ' parameter that another command's collection already holds, so callers pass new parameter
        ' objects on each call.
        Try

            '---- build SQL text
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"
            Dim asstrFilter As New List(Of String)

            ' Each parameter name, without its '@', also becomes the column name, so names must
            ' match Customer columns exactly. A parameter @LastName with value "Smith" adds
            ' "[LastName] = @LastName". Several parameters are joined with AND. No parameters
            ' means no WHERE clause, and the whole table is returned.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Without the '@', the WHERE text would name a column on both sides, for example
                ' "[LastName] = LastName", instead of referring to the parameter. The name is
                ' therefore rejected before any SQL is sent.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, so "@ID" becomes "[ID]". A
                ' parameter whose Value is DBNull produces "= NULL", which matches no row under
                ' the default ANSI_NULLS setting.
                asstrFilter.Add("["c & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' A WHERE clause is added only when at least one parameter was given.
            If asstrFilter.Count > 0 Then
                strSQL &= " WHERE " & Join(asstrFilter.ToArray, " AND ")
            End If

            '---- create the connection object
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)

                '---- open connection
                scConnection.Open()

                '---- create the command
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    '---- add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    '---- create a DataAdapter and DataTable
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        '---- create new DataSet
                        GetRecord = New clsDsCustomer

                        '---- fill the DataSet
                        sdaDataAdapter.Fill(GetRecord, "Customer")

                    End Using 'sdaDataAdapter - disposed

                End Using 'scCommand - disposed

                '---- close connection
                scConnection.Close()

            End Using 'scConnection - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>Returns the rows matching all given parameters from the datasource as a DataSet;
    ''' string parameters are matched with LIKE.</summary>
    ''' <returns>clsDsCustomer.
    ''' </returns>
    ''' <remarks>Creates new DataSet</remarks>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

        ' The same SqlParameter objects are added to the command below. ADO.NET rejects a
        ' parameter that another command's collection already holds, so callers pass new parameter
        ' objects on each call.
        Try

            '---- build SQL text
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"
            Dim asstrFilter As New List(Of String)

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only String values switch to LIKE, and the caller supplies the wildcards. With
                ' "Sm%" for @LastName this matches Smith and Smyth. "Smith" with no wildcards
                ' matches much as '=' would. Integer, date and DBNull values keep '='.
                If TypeOf spParam.Value Is String Then
                    asstrFilter.Add("["c & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asstrFilter.Add("["c & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If asstrFilter.Count > 0 Then
                strSQL &= " WHERE " & Join(asstrFilter.ToArray, " AND ")
            End If

            '---- create the connection object
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)

                '---- open connection
                scConnection.Open()

                '---- create the command
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    '---- add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    '---- create a DataAdapter and DataTable
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        '---- create new DataSet
                        GetRecordLike = New clsDsCustomer

                        '---- fill the DataSet
                        sdaDataAdapter.Fill(GetRecordLike, "Customer")

                    End Using 'sdaDataAdapter - disposed

                End Using 'scCommand - disposed

                '---- close connection
                scConnection.Close()

            End Using 'scConnection - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            ' The message names GetRecord, so errors from this method appear under that name.
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Returns the first row from the datasource as a DataRow, or
    ''' Nothing if no rows are found. </summary>
    ''' <returns>clsDbCustomer.clsDrCustomer.
    ''' </returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbCustomer.clsDrCustomer

        ' This stays Nothing when the query returns no rows. If an error occurs, the method throws
        ' and returns nothing.
        GetDataRow = Nothing

        ' The caller owns scConnection and it is never closed here. Fill opens a closed connection
        ' for the call and closes it again afterwards, and it leaves an open connection open.
        Try

            '---- build SQL text
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

            '---- create the command
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '---- create a DataAdapter and DataTable
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtToFill As New clsDtCustomer

                        '---- fill the DataTable
                        sdaDataAdapter.Fill(dtToFill)

                        ' Every matching row is read into dtToFill, but only the first is kept.
                        ' The SQL has no ORDER BY, so the server decides which row comes first.
                        If dtToFill.Rows.Count > 0 Then
                            ' The cast holds only while clsDtCustomer creates its rows as
                            ' clsDrCustomer.
                            GetDataRow = CType(dtToFill.Rows(0), clsDbCustomer.clsDrCustomer)
                        End If

                    End Using
                End Using 'sdaDataAdapter - disposed

            End Using 'scCommand - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Returns the first row matching all given parameters from the datasource as a DataRow, or
    ''' Nothing if no rows are found. </summary>
    ''' <returns>clsDbCustomer.clsDrCustomer.
    ''' </returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbCustomer.clsDrCustomer

        GetDataRow = Nothing

        ' The caller owns scConnection and it is never closed here. Fill opens a closed connection
        ' for the call and closes it again afterwards, and it leaves an open connection open. The
        ' parameter objects are added to the command as they are, so they must be new on each
        ' call.
        Try

            '---- build SQL text
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"
            Dim asstrFilter As New List(Of String)

            ' Each parameter name, without its '@', also becomes the column name. A parameter
            ' @StoreID with value 3 adds "[StoreID] = @StoreID". Several are joined with AND. With
            ' none, there is no WHERE clause and the first row of the whole table is returned.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                asstrFilter.Add("["c & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If asstrFilter.Count > 0 Then
                strSQL &= " WHERE " & Join(asstrFilter.ToArray, " AND ")
            End If

            '---- create the command
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '---- add parameters
                scCommand.Parameters.AddRange(aspParams)

                '---- create a DataAdapter and DataTable
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtToFill As New clsDtCustomer

                        '---- fill the DataTable
                        sdaDataAdapter.Fill(dtToFill)

                        ' Every matching row is read into dtToFill, but only the first is kept.
                        ' The SQL has no ORDER BY, so the server decides which row comes first.
                        If dtToFill.Rows.Count > 0 Then
                            GetDataRow = CType(dtToFill.Rows(0), clsDbCustomer.clsDrCustomer)
                        End If

                    End Using
                End Using 'sdaDataAdapter - disposed

            End Using 'scCommand - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>Returns the first row matching all given parameters from the datasource as a DataRow, or
    ''' Nothing if no rows are found; string parameters are matched with LIKE. </summary>
    ''' <returns>clsDbCustomer.clsDrCustomer.
    ''' </returns>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbCustomer.clsDrCustomer

        GetDataRowLike = Nothing

        ' The caller owns scConnection and it is never closed here. Fill opens or leaves the
        ' connection as it finds it. The parameter objects are added to the command as they are,
        ' so they must be new on each call.
        Try

            '---- build SQL text
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"
            Dim asstrFilter As New List(Of String)

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only String values switch to LIKE, and the caller supplies the wildcards. With
                ' "Sm%" for @LastName this matches Smith and Smyth. Integer, date and DBNull
                ' values keep '='.
                If TypeOf spParam.Value Is String Then
                    asstrFilter.Add("["c & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asstrFilter.Add("["c & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If asstrFilter.Count > 0 Then
                strSQL &= " WHERE " & Join(asstrFilter.ToArray, " AND ")
            End If

            '---- create the command
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '---- add parameters
                scCommand.Parameters.AddRange(aspParams)

                '---- create a DataAdapter and DataTable
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtToFill As New clsDtCustomer

                        '---- fill the DataTable
                        sdaDataAdapter.Fill(dtToFill)

                        ' Every matching row is read into dtToFill, but only the first is kept.
                        ' The SQL has no ORDER BY, so the server decides which row comes first.
                        If dtToFill.Rows.Count > 0 Then
                            GetDataRowLike = CType(dtToFill.Rows(0), clsDbCustomer.clsDrCustomer)
                        End If

                    End Using
                End Using 'sdaDataAdapter - disposed

            End Using 'scCommand - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            ' The message names GetDataRow, so errors from this method appear under that name.
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Returns the row with the given ID from the datasource as a DataRow, or
    ''' Nothing if no rows are found. </summary>
    ''' <returns>clsDbCustomer.clsDrCustomer.
    ''' </returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDbCustomer.clsDrCustomer

        ' When no row has this ID, the function returns Nothing. Otherwise it returns the first
        ' row read.
        GetDataRow = Nothing

        Try

            '---- build SQL text
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] WHERE [ID] = @ID"

            '---- create the command
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '---- add the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                '---- create a DataAdapter and DataTable
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtToFill As New clsDtCustomer

                        '---- fill the DataTable
                        sdaDataAdapter.Fill(dtToFill)

                        If dtToFill.Rows.Count > 0 Then
                            GetDataRow = CType(dtToFill.Rows(0), clsDbCustomer.clsDrCustomer)
                        End If

                    End Using
                End Using 'sdaDataAdapter - disposed

            End Using 'scCommand - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "Public Methods - Get a DataTable"

    ''' <summary>Returns rows from the datasource as a DataTable</summary>
    ''' <remarks>Creates new DataTable</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDbCustomer.clsDtCustomer

        ' Returns every customer row. The connection belongs to the caller, and Fill opens and
        ' closes it only if it was closed on entry.
        Try

            '---- build SQL text
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

            '---- create the command
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '---- create a DataAdapter and DataTable
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    '---- create new DataTable
                    GetDataTable = New clsDtCustomer

                    '---- fill the DataTable
                    sdaDataAdapter.Fill(GetDataTable)

                End Using 'sdaDataAdapter - disposed

            End Using 'scCommand - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Returns rows from the datasource as a DataTable, sorted by the given expression</summary>
    ''' <remarks>Creates new DataTable</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDbCustomer.clsDtCustomer

        ' The sort text is pasted into the SQL because column names cannot be sent as parameters,
        ' so the pattern check below is the only limit on it. It allows only a comma-separated list
        ' of column names, each optionally followed by ASC or DESC. "LastName DESC, [FirstName]"
        ' passes, while text with a semicolon, a dash, a quote or parentheses is rejected. Nothing
        ' or an empty string passes too and leaves the order unspecified.
        Try

            '---- check the sort expression
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' This is thrown inside the Try, so the generic catch below wraps it a second
                ' time. Callers get an ApplicationException whose inner exception carries this
                ' message.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            '---- build SQL text
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            '---- create the command
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '---- create a DataAdapter and DataTable
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    '---- create new DataTable
                    GetDataTableSort = New clsDtCustomer

                    '---- fill the DataTable
                    sdaDataAdapter.Fill(GetDataTableSort)

                End Using 'sdaDataAdapter - disposed

            End Using 'scCommand - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            ' The message names GetDataTable, so errors from this method appear under that name.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Returns the rows matching all given parameters from the datasource as a DataTable</summary>
    ''' <remarks>Creates new DataTable</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbCustomer.clsDtCustomer

        ' The connection belongs to the caller, and Fill opens and closes it only if it was closed
        ' on entry. The parameter objects are added to the command as they are, so they must be
        ' new on each call.
        Try

            '---- build SQL text
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"
            Dim asstrFilter As New List(Of String)

            ' Each parameter name, without its '@', also becomes the column name. A parameter @Zip
            ' with value "12345" adds "[Zip] = @Zip". Several are joined with AND. With none,
            ' there is no WHERE clause and every row is returned.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                asstrFilter.Add("["c & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If asstrFilter.Count > 0 Then
                strSQL &= " WHERE " & Join(asstrFilter.ToArray, " AND ")
            End If

            '---- create the command
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                '---- add parameters
                scCommand.Parameters.AddRange(aspParams)

                '---- create a DataAdapter and DataTable
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    '---- create new DataTable
                    GetDataTable = New clsDtCustomer

                    '---- fill the DataTable
                    sdaDataAdapter.Fill(GetDataTable)

                End Using 'sdaDataAdapter - disposed

            End Using 'scCommand - disposed

        Catch ex As Threading.ThreadAbortException
            'ignore these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function
#End Region


#End Region

End Class
