' Reads rows of the TransactionHold table from SQL Server into the typed containers
' clsDtTransactionHold and clsDsTransactionHold. Every method follows the same path. It builds a
' SELECT over one fixed column list, adds a condition on ID or a WHERE built from the caller's
' SqlParameter names, and may append sort text that has passed the cstrOrderByPattern check. It
' then opens a fresh connection from g_strConnectionString and lets a SqlDataAdapter fill a new
' container. Nothing is kept between calls apart from that connection string and pattern, so the
' methods need no call order. Failures come back as ApplicationException with the original as
' InnerException, except ThreadAbortException, which passes through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

#Region "Get Records"

    ''' <summary>
    ''' Return a datatable, based on given ID. 
    ''' This function calls to a strongly typed dataset.
    ''' </summary>
    ''' <param name="strOrderBy">sort order for the group of qualifying records</param>
    ''' <param name="intID">ID to return records for</param>
    ''' <returns>strongly typed datatable</returns>
    ''' <exception cref="ApplicationException">Throws exception with additional message details.</exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTransactionHold
        ' Assigned only inside the Using blocks; any failure before Fill ends in the Catch, which
        ' always throws, so the Return below runs only after the table has been created and
        ' filled.
        Dim dtTarget As clsDtTransactionHold

        Try
            ' The sort text is pasted into the SQL as written, so it may hold only column names,
            ' each optionally followed by ASC or DESC. For example,
            ' "[TransactionTime] DESC, [ID]" passes, but any text with a semicolon, quote, dash or
            ' parenthesis is refused before the connection is opened.
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            ' Built with Dim, not Const, because the sort text is joined in at run time. When
            ' strOrderBy is Nothing, empty or only spaces, the statement ends in ORDER BY (SELECT
            ' NULL), which SQL Server accepts as a complete clause that sets no order. For intID
            ' 42 and sort "[TransactionTime] DESC" the statement ends WHERE [ID] = @ID ORDER BY
            ' [TransactionTime] DESC, and 42 travels only as the parameter value.
            Dim mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            ' Each call opens its own connection, and the Using disposes it even when Open or Fill
            ' throws, before control reaches the Catch.
            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int value and never becomes part of the SQL text.
                    cmdSql.Parameters.AddWithValue("@ID", intID)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dtTarget = New clsDtTransactionHold
                        ' Filling a DataTable loads the result rows straight into the typed table.
                        ' The connection is already open, so the adapter leaves it open for the
                        ' Using blocks to close. When no row has that ID, the result is an empty
                        ' table, not Nothing.
                        daTarget.Fill(dtTarget)
                    End Using
                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error by the
            ' wrapping Catch below.
            Throw

        Catch excEx As Exception
            ' Catches every other failure, including the "Invalid sort order" ApplicationException
            ' thrown inside this Try. Callers therefore receive that one wrapped as well, with the
            ' original message repeated after the table name and the exception kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        ' The result holds every row whose ID equals intID, or none, in the requested order.
        Return dtTarget
    End Function

    ''' <summary>
    ''' Return all records. 
    ''' This function creates its own dataset. 
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsTransactionHold
        ' Stays unassigned on the failure path, but that path always ends in a throw, so Nothing
        ' is never returned.
        Dim dsTarget As clsDsTransactionHold

        Try
            ' A Const is possible because this statement has no variable part. It has no WHERE and
            ' no ORDER BY, so the whole table comes back in whatever order the server produces.
            Const mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold]"

            ' Each call opens its own connection, and the Using closes it even when Fill throws.
            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        ' Naming the source table "TransactionHold" maps the result into the
                        ' dataset table of that name, so the rows land in the typed table instead
                        ' of a default-named new one.
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using
                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped, unlike the errors caught below.
            Throw

        Catch excEx As Exception
            ' Connection and SQL errors are wrapped with the table name in the message and kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        ' An empty table gives a dataset whose TransactionHold table has zero rows.
        Return dsTarget
    End Function

    ''' <summary>
    ''' Return all records. 
    ''' This function creates its own dataset. 
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTransactionHold
        Dim dsTarget As clsDsTransactionHold

        Try
            ' Nothing becomes an empty string, so the regex check itself does not fail on a null.
            ' An empty sort passes the check and leaves the order unspecified.
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            ' This variant always carries an ORDER BY, falling back to (SELECT NULL) when no sort
            ' text is given. With sort "[StoreID], [ID] DESC" the statement ends FROM
            ' [TransactionHold] ORDER BY [StoreID], [ID] DESC.
            Dim mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold] " & _
                "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        ' Fills the typed TransactionHold table of the new dataset; a sort error
                        ' never gets this far because the check above throws first.
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using
                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            Throw

        Catch excEx As Exception
            ' The "Invalid sort order" exception from the check above is caught here too and
            ' arrives wrapped, as the InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        ' Rows keep the order set by the ORDER BY clause when sort text was given.
        Return dsTarget
    End Function

    ''' <summary>
    ''' Return all records that match the field/value pair(s). 
    ''' This function will accept a variable number of parameters. 
    ''' Ensure that the parameter name matches the target field. 
    ''' This function creates its own dataset. 
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTransactionHold
        ' Each SqlParameter becomes one equality test on the column named by its ParameterName.
        ' The tests are joined with AND, and the parameters themselves carry the values to the
        ' server.
        Dim dsTarget As clsDsTransactionHold

        Try
            ' Holds one condition per parameter, in the order the parameters were passed.
            Dim asCriteria As New System.Collections.Generic.List(Of String)

            ' Declared with Dim because the WHERE clause is appended after the loop.
            Dim mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold]"

            ' With no parameters the loop does nothing, no WHERE is added, and every row is
            ' returned. A Nothing element in the array fails on ParameterName, and the Catch wraps
            ' that failure.
            For Each itmParam As System.Data.SqlClient.SqlParameter In aspParams
                ' The parameter name serves as both the column name and the SQL placeholder, so
                ' the leading @ is required. A name such as "StoreID" is refused before any
                ' connection is opened.
                If Not itmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & itmParam.ParameterName)
                End If
                ' Trim strips @ from both ends of the name, and the remainder is bracketed as the
                ' column. For @StoreID this adds [StoreID] = @StoreID. A name that is not a
                ' TransactionHold column gets through here and is refused by the server when the
                ' query runs.
                asCriteria.Add("[" & itmParam.ParameterName.Trim("@"c) & "] = " & itmParam.ParameterName)
            Next

            ' When the list is empty, the statement is left without a WHERE clause.
            If asCriteria.Count > 0 Then
                ' For @StoreID and @CustomerID the statement ends WHERE [StoreID] = @StoreID AND
                ' [CustomerID] = @CustomerID.
                mc_strSQL &= " WHERE " & Join(asCriteria.ToArray(), " AND ")
            End If

            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)
                    ' The caller's SqlParameter objects are attached as they are, so their types,
                    ' sizes and values are what the server receives. They stay in this command's
                    ' collection, and SqlClient refuses a parameter that another collection
                    ' already holds, so the same instances cannot be passed to a second call.
                    cmdSql.Parameters.AddRange(aspParams)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        ' Rows that satisfy every condition go into the typed TransactionHold
                        ' table; no match leaves it empty.
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using

                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            Throw

        Catch excEx As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        ' Rows come back in server order, because this overload adds no ORDER BY.
        Return dsTarget
    End Function

    ''' <summary>
    ''' Return all records that match the field/value pair(s). 
    ''' This function will accept a variable number of parameters. 
    ''' Ensure that the parameter name matches the target field. 
    ''' This function creates its own dataset. 
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTransactionHold
        ' Same WHERE building as GetDataSet(ParamArray), with sort text appended after the
        ' conditions.
        Dim dsTarget As clsDsTransactionHold

        Try
            Dim asCriteria As New System.Collections.Generic.List(Of String)

            Dim mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold]"

            ' An empty parameter list leaves the query unfiltered, so only the sort applies.
            For Each itmParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not itmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & itmParam.ParameterName)
                End If
                ' Equality only. For @TransactionType the condition is [TransactionType] =
                ' @TransactionType, and a string value here is matched exactly, not as a pattern.
                asCriteria.Add("[" & itmParam.ParameterName.Trim("@"c) & "] = " & itmParam.ParameterName)
            Next

            ' The conditions must be in place before the sort, because ORDER BY has to follow
            ' WHERE in the statement text.
            If asCriteria.Count > 0 Then
                mc_strSQL &= " WHERE " & Join(asCriteria.ToArray(), " AND ")
            End If

            ' The sort text is checked only after the WHERE is built, so a parameter name without
            ' @ is reported ahead of a bad sort.
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' Here blank sort text adds no ORDER BY at all, where the ID-based sort methods fall
            ' back to (SELECT NULL). With "[TransactionTime] DESC" and @StoreID the statement ends
            ' WHERE [StoreID] = @StoreID ORDER BY [TransactionTime] DESC.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then mc_strSQL &= " ORDER BY " & strOrderBy

            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)
                    ' Parameters are attached as supplied and stay in this command's collection,
                    ' the same as in the unsorted overload.
                    cmdSql.Parameters.AddRange(aspParams)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        ' Fills the typed TransactionHold table in the order the ORDER BY set, or
                        ' in server order when no sort text was given.
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using

                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            Throw

        Catch excEx As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        Return dsTarget
    End Function

    ''' <summary>
    ''' Return all records that match the field/value pair(s). 
    ''' This function will accept a variable number of parameters. 
    ''' This function specifically supports the Like clause and is most 
    ''' oftenly used to support a parameterized wildcard search of a varchar field. 
    ''' Ensure that the parameter name matches the target field. 
    ''' This function creates its own dataset. 
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTransactionHold
        ' Like GetDataSet(ParamArray), except that parameters holding strings are matched with
        ' LIKE instead of equality.
        Dim dsTarget As clsDsTransactionHold

        Try
            Dim asCriteria As New System.Collections.Generic.List(Of String)

            Dim mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold]"

            ' Each parameter is checked and turned into one condition, in the order passed; an
            ' empty list returns every row.
            For Each itmParam As System.Data.SqlClient.SqlParameter In aspParams
                ' The leading @ is required because the name is reused as both the column and the
                ' placeholder.
                If Not itmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & itmParam.ParameterName)
                End If
                ' The test looks at the .NET type of Value, not at SqlDbType. A parameter typed as
                ' varchar whose Value is an Integer still gets equality.
                If TypeOf itmParam.Value Is String Then
                    ' No wildcards are added, so the caller puts % or _ into the value. With
                    ' @ReferenceNumber = "INV%" this matches every reference starting with INV. A
                    ' value with no wildcard behaves much like an equality test.
                    asCriteria.Add("[" & itmParam.ParameterName.Trim("@"c) & "] LIKE " & itmParam.ParameterName)
                Else
                    ' Numbers, dates, GUIDs and DBNull.Value take this branch. So does a parameter
                    ' whose Value is Nothing, because TypeOf on Nothing is False.
                    asCriteria.Add("[" & itmParam.ParameterName.Trim("@"c) & "] = " & itmParam.ParameterName)
                End If
            Next

            ' Mixed parameters combine with AND. @StoreID = 3 and @Comment = "%rush%" give WHERE
            ' [StoreID] = @StoreID AND [Comment] LIKE @Comment.
            If asCriteria.Count > 0 Then
                mc_strSQL &= " WHERE " & Join(asCriteria.ToArray(), " AND ")
            End If

            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)
                    ' The values travel as parameters, so wildcard characters in them act as LIKE
                    ' patterns, never as SQL text.
                    cmdSql.Parameters.AddRange(aspParams)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        ' Fills the typed TransactionHold table with the rows that meet every
                        ' condition.
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using

                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            Throw

        Catch excEx As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        ' Returned in server order, because this overload adds no ORDER BY.
        Return dsTarget
    End Function

    ''' <summary>
    ''' Return all records that match the field/value pair(s). 
    ''' This function will accept a variable number of parameters. 
    ''' This function specifically supports the Like clause and is most 
    ''' oftenly used to support a parameterized wildcard search of a varchar field. 
    ''' Ensure that the parameter name matches the target field. 
    ''' This function creates its own dataset. 
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTransactionHold
        ' Combines the LIKE-aware conditions of GetDataSetLike with the optional sort of
        ' GetDataSetSort(ParamArray).
        Dim dsTarget As clsDsTransactionHold

        Try
            Dim asCriteria As New System.Collections.Generic.List(Of String)

            Dim mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold]"

            ' Same per-parameter loop as GetDataSetLike: the @ is required, and the choice of LIKE
            ' or equality rests on the value's .NET type.
            For Each itmParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not itmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & itmParam.ParameterName)
                End If
                ' Only values that are String at run time become LIKE patterns; a Char or a number
                ' becomes an equality test.
                If TypeOf itmParam.Value Is String Then
                    asCriteria.Add("[" & itmParam.ParameterName.Trim("@"c) & "] LIKE " & itmParam.ParameterName)
                Else
                    asCriteria.Add("[" & itmParam.ParameterName.Trim("@"c) & "] = " & itmParam.ParameterName)
                End If
            Next

            If asCriteria.Count > 0 Then
                mc_strSQL &= " WHERE " & Join(asCriteria.ToArray(), " AND ")
            End If

            ' Checked after the conditions are built, so a parameter-name error is reported ahead
            ' of a sort error.
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' Blank sort text adds nothing. Otherwise the ORDER BY follows the WHERE, for example
            ' WHERE [Comment] LIKE @Comment ORDER BY [ID].
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then mc_strSQL &= " ORDER BY " & strOrderBy

            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)
                    ' Parameters are attached as supplied and stay in this command's collection.
                    cmdSql.Parameters.AddRange(aspParams)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using

                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            Throw

        Catch excEx As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        Return dsTarget
    End Function


    ''' <summary>
    ''' Return all records based on Primary Key. 
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTransactionHold
        ' Returns a dataset rather than the bare table that GetDataTableSort returns.
        Dim dsTarget As clsDsTransactionHold

        Try
            ' Fixed statement, so a Const. The ID is the only condition and there is no ORDER BY,
            ' so no sort check is needed.
            Const mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold] " & _
                "WHERE [ID] = @ID"

            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)
                    ' The integer goes as a typed parameter, so any ID value, negative or zero
                    ' included, just yields a query that may match no row.
                    cmdSql.Parameters.AddWithValue("@ID", intID)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        ' An ID with no row gives a dataset whose TransactionHold table is empty.
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using
                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            Throw

        Catch excEx As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        Return dsTarget
    End Function

    ''' <summary>
    ''' Return all records based on Primary Key. 
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTransactionHold
        ' Same filter on ID as GetDataSet(intID), with sort text.
        Dim dsTarget As clsDsTransactionHold

        Try
            ' Validated before the SQL is assembled, so bad sort text never reaches the connection
            ' step.
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            ' As in GetDataTableSort, the ORDER BY is always present and falls back to (SELECT
            ' NULL) when strOrderBy is blank. Sorting matters only when more than one row shares
            ' the ID.
            Dim mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)
                    ' The ID is bound as an int parameter; only the sort text is part of the SQL
                    ' text.
                    cmdSql.Parameters.AddWithValue("@ID", intID)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        ' Fills the typed TransactionHold table of a new dataset in the requested
                        ' order.
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using
                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            Throw

        Catch excEx As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        Return dsTarget
    End Function

    ''' <summary>
    ''' Return all records based on Primary Key. 
    ''' </summary>
    ''' <returns>This function will return data for all fields. It is recommended 
    ''' that you specify only those fields needed.</returns>
    ''' <remarks>This function provides no option to order the results.</remarks>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTransactionHold
        ' Same query and result as GetDataSet(intID); only the method name in the error message
        ' differs.
        Dim dsTarget As clsDsTransactionHold

        Try
            ' Fixed statement: one condition on ID and no ORDER BY.
            Const mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold] " & _
                "WHERE [ID] = @ID"

            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)
                    ' The ID is sent as an int parameter, as in the other ID lookups.
                    cmdSql.Parameters.AddWithValue("@ID", intID)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        ' When no row has that ID, the dataset comes back with an empty
                        ' TransactionHold table, not Nothing.
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using
                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            Throw

        Catch excEx As Exception
            ' Failures are wrapped with the table name in the message and the original kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        Return dsTarget
    End Function

    ''' <summary>
    ''' Return all records that match the field/value pair(s). 
    ''' This function will accept a variable number of parameters. 
    ''' Ensure that the parameter name matches the target field. 
    ''' </summary>
    ''' <returns>This function will return data for all fields. It is recommended 
    ''' that you specify only those fields needed.</returns>
    ''' <remarks>This function provides no option to order the results.</remarks>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTransactionHold
        ' Builds the same equality-only WHERE as GetDataSet(ParamArray). Despite the name, it
        ' returns every matching row, and with no parameters it returns the whole table.
        Dim dsTarget As clsDsTransactionHold

        Try
            Dim asCriteria As New System.Collections.Generic.List(Of String)

            Dim mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold]"

            ' Each parameter must start with @. Its name gives the column, and its value is
            ' matched by equality.
            For Each itmParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not itmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & itmParam.ParameterName)
                End If
                ' For @CustomerID this adds [CustomerID] = @CustomerID, even when the value is a
                ' string.
                asCriteria.Add("[" & itmParam.ParameterName.Trim("@"c) & "] = " & itmParam.ParameterName)
            Next

            ' No parameters means no WHERE clause, so every row is read.
            If asCriteria.Count > 0 Then
                mc_strSQL &= " WHERE " & Join(asCriteria.ToArray(), " AND ")
            End If

            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)
                    ' The caller's parameters carry the values and stay attached to this command
                    ' once it is done.
                    cmdSql.Parameters.AddRange(aspParams)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        ' Fills the typed TransactionHold table with every row that meets all the
                        ' conditions.
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using

                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            Throw

        Catch excEx As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        Return dsTarget
    End Function

    ''' <summary>
    ''' Return all records that match the field/value pair(s). 
    ''' This function will accept a variable number of parameters. 
    ''' This function specifically supports the Like clause and is most 
    ''' oftenly used to support a parameterized wildcard search of a varchar field. 
    ''' Ensure that the parameter name matches the target field. 
    ''' </summary>
    ''' <returns>This function will return data for all fields. It is recommended 
    ''' that you specify only those fields needed.</returns>
    ''' <remarks>This function provides no option to order the results.</remarks>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTransactionHold
        ' Same condition building as GetDataSetLike: string values use LIKE, and other values use
        ' equality.
        Dim dsTarget As clsDsTransactionHold

        Try
            Dim asCriteria As New System.Collections.Generic.List(Of String)

            Dim mc_strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[TransactionType], " & _
                "[HoldComment], " & _
                "[RecallID], " & _
                "[Comment], " & _
                "[PriceLevel], " & _
                "[DiscountMethod], " & _
                "[DiscountPercent], " & _
                "[Taxable], " & _
                "[CustomerID], " & _
                "[DeltaDeposit], " & _
                "[DepositOverride], " & _
                "[DepositPrevious], " & _
                "[PaymentsPrevious], " & _
                "[TaxPrevious], " & _
                "[SalesRepID], " & _
                "[ShipToID], " & _
                "[TransactionTime], " & _
                "[ExpirationOrDueDate], " & _
                "[ReturnMode], " & _
                "[ReferenceNumber], " & _
                "[ShippingChargePurchased], " & _
                "[ShippingChargeOverride], " & _
                "[ShippingServiceID], " & _
                "[ShippingTrackingNumber], " & _
                "[ShippingNotes], " & _
                "[DBTimeStamp], " & _
                "[ReasonCodeID], " & _
                "[ExchangeID], " & _
                "[ChannelType], " & _
                "[DefaultDiscountReasonCodeID], " & _
                "[DefaultReturnReasonCodeID], " & _
                "[DefaultTaxChangeReasonCodeID], " & _
                "[BatchNumber], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHold]"

            ' Parameters are handled in the order passed; an empty list leaves the query
            ' unfiltered.
            For Each itmParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not itmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & itmParam.ParameterName)
                End If
                ' The value's run-time type decides the operator. A String becomes a LIKE pattern
                ' such as "%Smith%", while Nothing or DBNull.Value fall to equality.
                If TypeOf itmParam.Value Is String Then
                    asCriteria.Add("[" & itmParam.ParameterName.Trim("@"c) & "] LIKE " & itmParam.ParameterName)
                Else
                    asCriteria.Add("[" & itmParam.ParameterName.Trim("@"c) & "] = " & itmParam.ParameterName)
                End If
            Next

            ' For @ShippingNotes = "%fragile%" and @StoreID = 2 the clause is WHERE
            ' [ShippingNotes] LIKE @ShippingNotes AND [StoreID] = @StoreID.
            If asCriteria.Count > 0 Then
                mc_strSQL &= " WHERE " & Join(asCriteria.ToArray(), " AND ")
            End If

            Using cnAdo As New SqlConnection(g_strConnectionString)
                cnAdo.Open()

                Using cmdSql As New SqlCommand(mc_strSQL, cnAdo)
                    ' The SqlParameter instances are attached as they are and stay in this
                    ' command's collection.
                    cmdSql.Parameters.AddRange(aspParams)

                    Using daTarget As New SqlDataAdapter(cmdSql)
                        dsTarget = New clsDsTransactionHold
                        daTarget.Fill(dsTarget, "TransactionHold")
                    End Using

                End Using

                cnAdo.Close()
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            Throw

        Catch excEx As Exception
            ' Errors carry the GetRecord prefix and the table name, with the original exception as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & _
                excEx.Message, excEx)

        End Try

        ' Rows that meet every condition come back in server order, because no ORDER BY is added.
        Return dsTarget
    End Function

#End Region

End Class
