' Reads rows of the SQL Server table ItemDynamic into the typed table clsDtItemDynamic or its row
' type clsDrItemDynamic, using shared functions that each open their own connection from
' g_strConnectionString. The filtered overloads take SqlParameter objects whose names double as
' column names, so "@StoreID" becomes "[StoreID] = @StoreID", and they join every such condition
' with AND. The Like variants switch to LIKE for String values, and the Sort variants append a
' caller-supplied ORDER BY text once it passes a pattern check. Row functions return the first row
' read or Nothing, while table functions return the filled table, which may be empty. Any failure
' other than a thread abort is rethrown as an ApplicationException that keeps the original as its
' inner exception.
Option Strict On

Imports System.Data.SqlClient

Imports Valtatia.RMHUtility.mdlDeclaration

Partial Friend NotInheritable Class clsDbItemDynamic

#Region " GET clsDrItemDynamic RECORD(S) "

    ''' <summary>
    ''' Returns the first ItemDynamic row that equals every given parameter, or Nothing when none
    ''' does. With no parameters there is no WHERE, so the server picks the row from the whole
    ''' table. With several matches the server also decides which comes first, because nothing
    ''' orders the result.
    ''' </summary>
    Friend Shared Function GetDataRow(
     ByVal ParamArray aspParams() As SqlParameter) As clsDrItemDynamic

        ' Stays Nothing unless the fill yields at least one row, and that Nothing is the "not
        ' found" result callers must test for.
        Dim objRet As clsDrItemDynamic = Nothing

        Try

            Dim strSQL As String

            ' Collects one condition per parameter, in parameter order. They are joined with AND,
            ' so a row must satisfy all of them to be returned.
            Dim astrWhere As New List(Of String)

            ' The same column list is written out in every function here, so adding or renaming a
            ' column means editing each copy. Fill maps the returned columns by name onto
            ' clsDtItemDynamic.
            strSQL = _
                "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            ' Each parameter name is also used as the column name. A name without a leading '@' is
            ' rejected before any SQL runs. That ApplicationException is caught below and wrapped,
            ' so callers see the method label in front of this text.
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                ' Trim strips '@' from both ends, so "@StoreID" yields "[StoreID] = @StoreID". The
                ' name is otherwise pasted in as given, so any name that is not an ItemDynamic
                ' column fails only when the server runs the query. Two parameters with the same
                ' name repeat the condition and declare the same variable twice, which the server
                ' rejects.
                astrWhere.Add("[" & objParam.ParameterName.Trim(CChar("@")) & "] = " & objParam.ParameterName)
            Next

            ' With @StoreID and @ItemID this appends " WHERE [StoreID] = @StoreID AND [ItemID] =
            ' @ItemID", and with no parameters the clause is left off. A parameter whose Value is
            ' DBNull.Value is compared with =, which SQL never treats as true, so it matches no
            ' rows.
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            ' Each call opens and disposes its own connection, so calls share nothing but the
            ' connection string.
            Using scnConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scnConnection.Open()

                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scnConnection)
                    ' The caller's SqlParameter objects are attached to this command. ADO.NET lets
                    ' a parameter belong to only one command's collection at a time, so callers
                    ' should build fresh parameters for each call.
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpDefault As New SqlClient.SqlDataAdapter(cmdSelect)

                        Using dtDefault As New clsDtItemDynamic
                            ' The typed table is disposed when this block ends, but the row taken
                            ' from it below is still the value returned.
                            adpDefault.Fill(dtDefault)

                            If dtDefault.Rows.Count > 0 Then
                                ' The cast succeeds only if clsDtItemDynamic creates its rows as
                                ' clsDrItemDynamic. Otherwise the InvalidCastException is wrapped
                                ' like any other error.
                                objRet = DirectCast(dtDefault.Rows(0), clsDrItemDynamic)
                            End If
                        End Using
                    End Using
                End Using

                ' This line is skipped when an exception is thrown, and End Using then disposes
                ' and closes the connection.
                scnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is not buried inside an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other error, including the '@' check above, becomes an ApplicationException
            ' whose message starts with the method label and whose InnerException keeps the
            ' original.
            Throw New ApplicationException("clsDbItemDynamic.GetDataRow: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

        Return objRet
    End Function

    ''' <summary>
    ''' Works like GetDataRow with parameters, except that each String-valued parameter is compared
    ''' with LIKE. The caller therefore puts any % or _ wildcards in the value itself. Values that
    ''' are not strings, DBNull included, still use =.
    ''' </summary>
    Friend Shared Function GetDataRowLike(
     ByVal ParamArray aspParams() As SqlParameter) As clsDrItemDynamic

        Dim objRet As clsDrItemDynamic = Nothing

        Try

            Dim strSQL As String

            Dim astrWhere As New List(Of String)

            strSQL = _
                "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                ' TypeOf tests the runtime type of Value. On @StoreID the String "1%" gives
                ' "[StoreID] LIKE @StoreID", while the Integer 1 gives "[StoreID] = @StoreID". A
                ' string with no wildcards matches under LIKE much as it would under =.
                If TypeOf objParam.Value Is String Then
                    astrWhere.Add("[" & objParam.ParameterName.Trim(CChar("@")) & "] LIKE " & objParam.ParameterName)
                Else
                    astrWhere.Add("[" & objParam.ParameterName.Trim(CChar("@")) & "] = " & objParam.ParameterName)
                End If
            Next

            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using scnConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scnConnection.Open()

                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scnConnection)
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpDefault As New SqlClient.SqlDataAdapter(cmdSelect)
                        Using dtDefault As New clsDtItemDynamic
                            adpDefault.Fill(dtDefault)

                            If dtDefault.Rows.Count > 0 Then
                                ' Only the first match comes back. With a broad pattern such as
                                ' "%" that can be any row, because nothing orders the result.
                                objRet = DirectCast(dtDefault.Rows(0), clsDrItemDynamic)
                            End If
                        End Using
                    End Using
                End Using

                scnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemDynamic.GetDataRow: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

        Return objRet
    End Function

    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrItemDynamic

        Dim objRet As clsDrItemDynamic = Nothing

        Try

            Dim strSQL As String

            strSQL = _
                "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] WHERE [ID] = @ID"

            Using scnConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scnConnection.Open()

                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scnConnection)
                    ' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
                    cmdSelect.Parameters.AddWithValue("@ID", intID)

                    Using adpDefault As New SqlClient.SqlDataAdapter(cmdSelect)
                        Using dtDefault As New clsDtItemDynamic
                            adpDefault.Fill(dtDefault)

                            If dtDefault.Rows.Count > 0 Then
                                objRet = DirectCast(dtDefault.Rows(0), clsDrItemDynamic)
                            End If
                        End Using
                    End Using
                End Using

                scnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemDynamic.GetDataRow: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

        Return objRet
    End Function

    ''' <summary>
    ''' Loads the whole ItemDynamic table with no filter and no order. An empty table comes back as
    ''' an empty clsDtItemDynamic, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtItemDynamic

        Dim objRet As clsDtItemDynamic

        Try

            Dim strSQL As String

            strSQL = _
                "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            Using scnConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scnConnection.Open()

                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scnConnection)

                    Using adpDefault As New SqlClient.SqlDataAdapter(cmdSelect)
                        ' objRet is assigned only here, inside the Try. Any failure throws before
                        ' the Return, so callers never get an unassigned result.
                        objRet = New clsDtItemDynamic
                        adpDefault.Fill(objRet)
                    End Using
                End Using

                scnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

        Return objRet
    End Function

    ''' <summary>
    ''' Loads every row sorted by strOrderBy, which must pass the column list check below.
    ''' </summary>
    Friend Shared Function GetDataTableSort(
     ByVal strOrderBy As String) As clsDtItemDynamic

        Dim objRet As clsDtItemDynamic

        Try

            Dim strSQL As String

            ' The sort text is pasted into the SQL, so only column names, each optionally followed by
            ' ASC or DESC, are let through. "[StoreID], [ItemID] DESC" passes, while
            ' "Quantity-1" fails on the '-'. An empty string also fails because the pattern needs
            ' at least one column. Nothing raises an ArgumentNullException, which is wrapped
            ' like any other error.
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' The pattern accepts dotted names such as "ItemDynamic.[Price]" and ASC or DESC in
            ' any letter case, and these reach ORDER BY unchanged. A well-formed name that is not
            ' a real column is caught only by the server, and that error is then wrapped below.
            strSQL = _
                "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] ORDER BY " & strOrderBy

            Using scnConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scnConnection.Open()

                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scnConnection)

                    Using adpDefault As New SqlClient.SqlDataAdapter(cmdSelect)
                        objRet = New clsDtItemDynamic
                        adpDefault.Fill(objRet)
                    End Using
                End Using

                scnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

        Return objRet
    End Function

    ''' <summary>
    ''' Returns every row that equals all the given parameters as a table rather than a single row.
    ''' With no parameters it returns the whole table, as GetDataTable() does.
    ''' </summary>
    Friend Shared Function GetDataTable(
     ByVal ParamArray aspParams() As SqlParameter) As clsDtItemDynamic

        Dim objRet As clsDtItemDynamic

        Try

            Dim strSQL As String

            Dim astrWhere As New List(Of String)

            strSQL = _
                "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                ' Uses the same name-to-column mapping as GetDataRow, so "@TaxID" becomes "[TaxID]
                ' = @TaxID".
                astrWhere.Add("[" & objParam.ParameterName.Trim(CChar("@")) & "] = " & objParam.ParameterName)
            Next

            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using scnConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scnConnection.Open()

                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scnConnection)
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpDefault As New SqlClient.SqlDataAdapter(cmdSelect)
                        objRet = New clsDtItemDynamic
                        adpDefault.Fill(objRet)
                    End Using
                End Using

                scnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

        Return objRet
    End Function

    ''' <summary>
    ''' Combines the equality filter with a checked ORDER BY. The WHERE text is built first, so a
    ''' parameter missing its '@' is reported before a bad sort expression.
    ''' </summary>
    Friend Shared Function GetDataTableSort(
     ByVal strOrderBy As String,
     ByVal ParamArray aspParams() As SqlParameter) As clsDtItemDynamic

        Dim objRet As clsDtItemDynamic

        Try

            Dim strSQL As String

            Dim astrWhere As New List(Of String)

            strSQL = _
                "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                astrWhere.Add("[" & objParam.ParameterName.Trim(CChar("@")) & "] = " & objParam.ParameterName)
            Next

            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            ' This is the same pattern check as in the unfiltered sort. It has to run before the
            ' append, because strOrderBy goes into the SQL word for word while the filter values
            ' travel as parameters.
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' SQL requires ORDER BY to follow WHERE, which is why the filter goes in first, for
            ' example " WHERE [StoreID] = @StoreID ORDER BY [ItemID] DESC".
            strSQL &= " ORDER BY " & strOrderBy

            Using scnConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scnConnection.Open()

                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scnConnection)
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpDefault As New SqlClient.SqlDataAdapter(cmdSelect)
                        objRet = New clsDtItemDynamic
                        adpDefault.Fill(objRet)
                    End Using
                End Using

                scnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

        Return objRet
    End Function

    ''' <summary>
    ''' Table form of GetDataRowLike. Every row meeting all conditions is returned, with LIKE for
    ''' String values and = for all others.
    ''' </summary>
    Friend Shared Function GetDataTableLike(
     ByVal ParamArray aspParams() As SqlParameter) As clsDtItemDynamic

        Dim objRet As clsDtItemDynamic

        Try

            Dim strSQL As String

            Dim astrWhere As New List(Of String)

            strSQL = _
                "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                ' A String value counts here even if its parameter was declared with a different
                ' SqlDbType, because the test looks only at the .NET type of Value.
                If TypeOf objParam.Value Is String Then
                    astrWhere.Add("[" & objParam.ParameterName.Trim(CChar("@")) & "] LIKE " & objParam.ParameterName)
                Else
                    astrWhere.Add("[" & objParam.ParameterName.Trim(CChar("@")) & "] = " & objParam.ParameterName)
                End If
            Next

            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using scnConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scnConnection.Open()

                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scnConnection)
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpDefault As New SqlClient.SqlDataAdapter(cmdSelect)
                        objRet = New clsDtItemDynamic
                        ' An empty result still returns an empty table rather than Nothing.
                        adpDefault.Fill(objRet)
                    End Using
                End Using

                scnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

        Return objRet
    End Function

    ''' <summary>
    ''' Adds a checked ORDER BY to LIKE filtering. The checks and clauses come in the same order as
    ''' in GetDataTableSort with parameters.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(
     ByVal strOrderBy As String,
     ByVal ParamArray aspParams() As SqlParameter) As clsDtItemDynamic

        Dim objRet As clsDtItemDynamic

        Try

            Dim strSQL As String

            Dim astrWhere As New List(Of String)

            strSQL = _
                "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                If TypeOf objParam.Value Is String Then
                    astrWhere.Add("[" & objParam.ParameterName.Trim(CChar("@")) & "] LIKE " & objParam.ParameterName)
                Else
                    astrWhere.Add("[" & objParam.ParameterName.Trim(CChar("@")) & "] = " & objParam.ParameterName)
                End If
            Next

            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            ' A bad sort text is rejected after the conditions are built but before any connection
            ' opens, so it never reaches the database.
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' With @StoreID set to the String "1%" and "[Quantity] DESC" as the sort, the query
            ' ends in " WHERE [StoreID] LIKE @StoreID ORDER BY [Quantity] DESC".
            strSQL &= " ORDER BY " & strOrderBy

            Using scnConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scnConnection.Open()

                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scnConnection)
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpDefault As New SqlClient.SqlDataAdapter(cmdSelect)
                        objRet = New clsDtItemDynamic
                        adpDefault.Fill(objRet)
                    End Using
                End Using

                scnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

        Return objRet
    End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID as a table. A missing ID gives an empty table here,
    ''' where GetDataRow(intID) gives Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtItemDynamic

        Dim objRet As clsDtItemDynamic

        Try

            Dim strSQL As String

            strSQL = _
                "SELECT [ID], [ItemID], [StoreID], [TaxID], [Quantity], [QuantityCommitted], [ReorderPoint], [RestockLevel], [LastReceived], [LastSold], [SnapShotQuantity], [SnapShotQuantityCommitted], [DeltaQuantity], [DeltaQuantityCommitted], [SnapShotTime], [DBTimeStamp], [SnapShotPrice], [SnapShotPriceA], [SnapShotPriceB], [SnapShotPriceC], [SnapShotSalePrice], [SnapShotSaleStartDate], [SnapShotSaleEndDate], [SnapShotCost], [SnapShotLastCost], [SnapShotReplacementCost], [SnapShotPriceLowerBound], [SnapShotPriceUpperBound], [SnapShotReorderPoint], [SnapShotRestockLevel], [SnapShotTaxID], [Price], [Cost], [PriceLevelA], [PriceLevelB], [PriceLevelC], [MSRP], [SalePrice], [SaleStartDate], [SaleEndDate], [LowerBound], [UpperBound], [BuydownPrice], [BuydownQuantity], [SyncGuid] FROM [ItemDynamic] WHERE [ID] = @ID"

            Using scnConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scnConnection.Open()

                Using cmdSelect As New SqlClient.SqlCommand(strSQL, scnConnection)
                    ' As in GetDataRow(intID), the ID travels as a parameter and never as SQL
                    ' text.
                    cmdSelect.Parameters.AddWithValue("@ID", intID)

                    Using adpDefault As New SqlClient.SqlDataAdapter(cmdSelect)
                        objRet = New clsDtItemDynamic
                        adpDefault.Fill(objRet)
                    End Using
                End Using

                scnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemDynamic.GetDataTable: Error retrieving data from table ""ItemDynamic"": " & ex.Message, ex)
        End Try

        ' On success this is always a table object, never Nothing, even when no row matched.
        Return objRet
    End Function

#End Region

End Class
