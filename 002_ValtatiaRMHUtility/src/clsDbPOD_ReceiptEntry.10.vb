' Reads rows of the SQL Server table POD_ReceiptEntry into ADO.NET data sets, and every method
' selects the same 25 columns in the same order. GetDataSet, GetRecord and GetRecordLike run on a
' connection and transaction the caller supplies and return a new clsDsPOD_ReceiptEntry. The Fill,
' FillSort, FillLike and FillLikeSort overloads add rows to a DataSet the caller passes in. Most
' of them open their own connection from g_strConnectionString, and two of them use a connection
' the caller supplies. A filter is either one ID or a set of SqlParameters, each turned into a
' predicate on the column named by the parameter without its '@', all joined with AND. The Like
' variants use LIKE for string values, and the Sort variants append caller text after ORDER BY.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry

#Region "  Public Methods  "

    '=========================================================================
    '  GetDataSet
    '=========================================================================
	Friend Shared Function GetDataSet( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
            ByVal intID As Integer _
        ) As clsDsPOD_ReceiptEntry

        ' The whole query runs inside this Try, so any failure, from building the command to
        ' reading rows, reaches the wrapping handler below instead of escaping to the caller as a
        ' raw SqlException.
        Try

            Dim strSQL As String

            ' The column list is spelled out, so the result columns and their order stay fixed
            ' even if the table gains columns. The same 25 names are repeated in every method of
            ' this class, so a change to the columns has to be made in each of them.
            strSQL = "" & _
                        "SELECT " & _
                            "[ID], " & _
                            "[DBTimeStamp], " & _
                            "[StoreID], " & _
                            "[LinkID], " & _
                            "[ReceiptID], " & _
                            "[LineNumber], " & _
                            "[EntryType], " & _
                            "[EntryID], " & _
                            "[ItemTaxID], " & _
                            "[OrderNumber], " & _
                            "[Description], " & _
                            "[UOMID], " & _
                            "[Quantity], " & _
                            "[QtyInvoiced], " & _
                            "[QtyPerUOM], " & _
                            "[UnitCost], " & _
                            "[LineDiscRate], " & _
                            "[UnitCostRMS], " & _
                            "[UnitCostInv], " & _
                            "[OrderEntryID], " & _
                            "[InventoryOfflineID], " & _
                            "[Comment], " & _
                            "[Correction], " & _
                            "[BIDPrice], " & _
                            "[SyncGuid] " & _
                        "FROM [POD_ReceiptEntry] " & _
                        "WHERE [ID] = @ID" & _
                        ""

            ' The caller owns scConnection and stTransaction, and nothing here opens, commits or
            ' disposes them. The transaction must be passed because SqlClient refuses to run a
            ' command on a connection with a pending local transaction unless the command is
            ' enlisted in it. Nothing is accepted for stTransaction when no transaction is open.
            Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                ' AddWithValue infers SqlDbType.Int from the Integer argument, so the ID reaches
                ' the server as a typed parameter and is never concatenated into the SQL text.
                scCmd.Parameters.AddWithValue("@ID", intID)
                ' SqlDataAdapter.Fill opens the connection itself if it is closed and closes it
                ' again afterwards. An already open connection is left open, so the caller may
                ' pass either.
                Using daDataAdaptor As New SqlDataAdapter(scCmd)
                    ' Assigning to the function name sets the return value. The object is created
                    ' before Fill, so a query that matches no row still returns an instance with
                    ' no rows rather than Nothing.
                    GetDataSet = New clsDsPOD_ReceiptEntry
                    ' Rows go into the table named "POD_ReceiptEntry". If the data set already
                    ' defines that table, result columns are matched to it by name; otherwise Fill
                    ' creates the table.
                    daDataAdaptor.Fill(GetDataSet, "POD_ReceiptEntry")
                End Using
            End Using

		Catch exThreadAbortException As Threading.ThreadAbortException
            ' A bare Throw passes the ThreadAbortException on with its stack intact, so an
            ' aborting thread is not turned into an ApplicationException by the general handler
            ' that follows.
            Throw
        Catch exException As Exception
            ' Any other failure is rethrown as an ApplicationException that names the method and
            ' the table and keeps the original as InnerException. For example, an unknown column
            ' gives "clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table
            ' "POD_ReceiptEntry": Invalid column name ...". Callers catching SqlException directly
            ' therefore never see one from here.
            Throw New ApplicationException( _
                        "clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " & _
                        exException.Message, _
                        exException)
        End Try

    End Function


    '=========================================================================
    '  GetRecord
    '=========================================================================
	Friend Shared Function GetRecord( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
            ByVal intID As Integer _
        ) As clsDsPOD_ReceiptEntry

        ' This runs the same query, binding and error handling as GetDataSet. The two differ only
        ' in the method name carried in the wrapped message, so a change to one usually belongs in
        ' the other as well.
        Try

            Dim strSQL As String

            strSQL = "" & _
                        "SELECT " & _
                            "[ID], " & _
                            "[DBTimeStamp], " & _
                            "[StoreID], " & _
                            "[LinkID], " & _
                            "[ReceiptID], " & _
                            "[LineNumber], " & _
                            "[EntryType], " & _
                            "[EntryID], " & _
                            "[ItemTaxID], " & _
                            "[OrderNumber], " & _
                            "[Description], " & _
                            "[UOMID], " & _
                            "[Quantity], " & _
                            "[QtyInvoiced], " & _
                            "[QtyPerUOM], " & _
                            "[UnitCost], " & _
                            "[LineDiscRate], " & _
                            "[UnitCostRMS], " & _
                            "[UnitCostInv], " & _
                            "[OrderEntryID], " & _
                            "[InventoryOfflineID], " & _
                            "[Comment], " & _
                            "[Correction], " & _
                            "[BIDPrice], " & _
                            "[SyncGuid] " & _
                        "FROM [POD_ReceiptEntry] " & _
                        "WHERE [ID] = @ID" & _
                        ""

            Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                ' With @ID bound to intID, the WHERE clause selects every row whose ID equals it.
                ' A value such as 0 that matches nothing simply yields a result holding no rows.
                scCmd.Parameters.AddWithValue("@ID", intID)
                Using daDataAdaptor As New SqlDataAdapter(scCmd)
                    ' The result is created inside both Using blocks. If the command or adapter
                    ' cannot be built, no value is returned and control passes to the handler.
                    GetRecord = New clsDsPOD_ReceiptEntry
                    daDataAdaptor.Fill(GetRecord, "POD_ReceiptEntry")
                End Using
            End Using

		Catch exThreadAbortException As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            ' The wrapped message names GetRecord, which distinguishes it in logs from failures
            ' raised by GetDataSet.
            Throw New ApplicationException( _
                        "clsDbPOD_ReceiptEntry.GetRecord: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " & _
                        exException.Message, _
                        exException)
        End Try

    End Function

	'=========================================================================
	'  GetRecord
	'=========================================================================
	Friend Shared Function GetRecord( _
				ByVal scConnection As SqlConnection, _
				ByVal stTransaction As SqlTransaction, _
                ByVal ParamArray aspParams() As SqlParameter _
			) As clsDsPOD_ReceiptEntry

		' Builds the WHERE clause from the parameters themselves. Each name such as "@StoreID"
		' becomes the predicate "[StoreID] = @StoreID", so the caller chooses both the filter
		' columns and their values.
		Try

            Dim strSQL As String
            ' Holds one predicate per parameter, in the order given. That order changes only the
            ' SQL text, not which rows match.
            Dim aListPredicates As New List(Of String)

			' The base text ends right after the table name with no trailing space, which is why
			' the appended WHERE text begins with its own space.
			strSQL = "" & _
                        "SELECT " & _
                            "[ID], " & _
                            "[DBTimeStamp], " & _
                            "[StoreID], " & _
                            "[LinkID], " & _
                            "[ReceiptID], " & _
                            "[LineNumber], " & _
                            "[EntryType], " & _
                            "[EntryID], " & _
                            "[ItemTaxID], " & _
                            "[OrderNumber], " & _
                            "[Description], " & _
                            "[UOMID], " & _
                            "[Quantity], " & _
                            "[QtyInvoiced], " & _
                            "[QtyPerUOM], " & _
                            "[UnitCost], " & _
                            "[LineDiscRate], " & _
                            "[UnitCostRMS], " & _
                            "[UnitCostInv], " & _
                            "[OrderEntryID], " & _
                            "[InventoryOfflineID], " & _
                            "[Comment], " & _
                            "[Correction], " & _
                            "[BIDPrice], " & _
                            "[SyncGuid] " & _
                        "FROM [POD_ReceiptEntry]" & _
                    ""

			' An empty ParamArray skips this loop entirely. No predicate is built and no WHERE
			' clause is added, so the call returns every row of the table.
			For Each spParam In aspParams

				' The '@' is checked before the name is turned into a column. Without it, a name
				' like "StoreID" would produce "[StoreID] = StoreID", a comparison of the column
				' with itself instead of with the parameter.
				If Not spParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try, so the general handler wraps it again. The
					' caller sees an ApplicationException starting
					' "clsDbPOD_ReceiptEntry.GetRecord: Error retrieving data from table ..." and
					' ending with this complaint and the offending name.
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
						)
				End If

				' Trim strips every '@' from both ends of the name, so "@ReceiptID" yields
				' "[ReceiptID] = @ReceiptID". The bare name must match a column of
				' POD_ReceiptEntry. An unknown name is caught only by SQL Server when Fill runs,
				' and it surfaces through the wrapped exception.
				aListPredicates.Add( _
						"[" & _
							spParam.ParameterName.Trim(New Char() {"@"c}) & _
						"] = " & spParam.ParameterName _
					)

			Next spParam

			If aListPredicates.Count > 0 Then
				' Joining with " AND " requires every predicate to hold. For example, @ReceiptID =
				' 5 and @LineNumber = 2 give "... FROM [POD_ReceiptEntry] WHERE [ReceiptID] =
				' @ReceiptID AND [LineNumber] = @LineNumber". A parameter whose Value is DBNull
				' gives an equality that, under SQL Server's default ANSI_NULLS setting, matches
				' no rows.
				strSQL &= " WHERE " & Join(aListPredicates.ToArray, " AND ")
			End If

            Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                ' AddRange attaches the caller's own SqlParameter objects, whose names match the
                ' placeholders written above. A SqlParameter can belong to only one
                ' SqlParameterCollection, so passing one that is already attached to another
                ' command raises ArgumentException, which is wrapped like any other failure.
                scCmd.Parameters.AddRange(aspParams)
                Using daDataAdaptor As New SqlDataAdapter(scCmd)
                    GetRecord = New clsDsPOD_ReceiptEntry
                    ' As with the ID overload, a filter matching nothing leaves the returned
                    ' object without rows rather than returning Nothing.
                    daDataAdaptor.Fill(GetRecord, "POD_ReceiptEntry")
                End Using
            End Using

		Catch exThreadAbortException As Threading.ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException( _
						"clsDbPOD_ReceiptEntry.GetRecord: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " & _
						exException.Message, _
						exException)
		End Try

	End Function

	'=========================================================================
	'  GetRecordLike
	'=========================================================================
	Friend Shared Function GetRecordLike( _
				ByVal scConnection As SqlConnection, _
				ByVal stTransaction As SqlTransaction, _
				ByVal ParamArray aspParams() As SqlParameter _
			) As clsDsPOD_ReceiptEntry

		' Works like the parameter overload of GetRecord, except that a parameter whose Value is a
		' String is compared with LIKE, so the caller's text acts as a pattern. Every other value
		' keeps plain equality.
		Try

			Dim strSQL As String
            Dim aListPredicates As New List(Of String)

			strSQL = "" & _
                        "SELECT " & _
                            "[ID], " & _
                            "[DBTimeStamp], " & _
                            "[StoreID], " & _
                            "[LinkID], " & _
                            "[ReceiptID], " & _
                            "[LineNumber], " & _
                            "[EntryType], " & _
                            "[EntryID], " & _
                            "[ItemTaxID], " & _
                            "[OrderNumber], " & _
                            "[Description], " & _
                            "[UOMID], " & _
                            "[Quantity], " & _
                            "[QtyInvoiced], " & _
                            "[QtyPerUOM], " & _
                            "[UnitCost], " & _
                            "[LineDiscRate], " & _
                            "[UnitCostRMS], " & _
                            "[UnitCostInv], " & _
                            "[OrderEntryID], " & _
                            "[InventoryOfflineID], " & _
                            "[Comment], " & _
                            "[Correction], " & _
                            "[BIDPrice], " & _
                            "[SyncGuid] " & _
                        "FROM [POD_ReceiptEntry]" & _
                    ""

			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
						)
				End If

				' TypeOf tests the runtime type of Value, not the parameter's SqlDbType. A
				' parameter declared as NVarChar whose Value is Nothing or DBNull therefore takes
				' the equality branch.
				If TypeOf (spParam.Value) Is System.String Then
					' The caller supplies any wildcards. For example, @Description = "Bolt%" gives
					' "[Description] LIKE @Description" and matches descriptions beginning with
					' "Bolt". "Bolt" with no wildcard matches only that text, apart from
					' characters such as '_' and '[' that LIKE reads as pattern syntax.
					aListPredicates.Add( _
							"[" & _
								spParam.ParameterName.Trim(New Char() {"@"c}) & _
							"] LIKE " & spParam.ParameterName _
						)
				Else
					' Numbers, dates, GUIDs and other non-string values keep exact equality, e.g.
					' @ReceiptID = 5 gives "[ReceiptID] = @ReceiptID".
					aListPredicates.Add( _
							"[" & _
								spParam.ParameterName.Trim(New Char() {"@"c}) & _
							"] = " & spParam.ParameterName _
						)
				End If

			Next spParam

			If aListPredicates.Count > 0 Then
				' Predicates of both kinds are mixed freely under AND. @Description = "%bolt%"
				' with @StoreID = 3 gives "WHERE [Description] LIKE @Description AND [StoreID] =
				' @StoreID".
				strSQL &= " WHERE " & Join(aListPredicates.ToArray, " AND ")
			End If

            Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                scCmd.Parameters.AddRange(aspParams)
                Using daDataAdaptor As New SqlDataAdapter(scCmd)
                    GetRecordLike = New clsDsPOD_ReceiptEntry
                    daDataAdaptor.Fill(GetRecordLike, "POD_ReceiptEntry")
                End Using
            End Using

		Catch exThreadAbortException As Threading.ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException( _
						"clsDbPOD_ReceiptEntry.GetRecord: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " & _
						exException.Message, _
						exException)
		End Try

	End Function

    '=========================================================================
    '  Fill
    '=========================================================================
	Friend Shared Sub Fill(ByVal dsDataSet As System.Data.DataSet)

		' Loads the whole table, unfiltered and unsorted, into the caller's DataSet over a
		' connection of its own. The DataSet is added to, not replaced.
		Try

			Dim strSQL As String

			strSQL = "" & _
                        "SELECT " & _
                            "[ID], " & _
                            "[DBTimeStamp], " & _
                            "[StoreID], " & _
                            "[LinkID], " & _
                            "[ReceiptID], " & _
                            "[LineNumber], " & _
                            "[EntryType], " & _
                            "[EntryID], " & _
                            "[ItemTaxID], " & _
                            "[OrderNumber], " & _
                            "[Description], " & _
                            "[UOMID], " & _
                            "[Quantity], " & _
                            "[QtyInvoiced], " & _
                            "[QtyPerUOM], " & _
                            "[UnitCost], " & _
                            "[LineDiscRate], " & _
                            "[UnitCostRMS], " & _
                            "[UnitCostInv], " & _
                            "[OrderEntryID], " & _
                            "[InventoryOfflineID], " & _
                            "[Comment], " & _
                            "[Correction], " & _
                            "[BIDPrice], " & _
                            "[SyncGuid] " & _
                        "FROM [POD_ReceiptEntry]" & _
                        ""

			' A fresh connection is built from g_strConnectionString on every call. This read
			' therefore runs outside any transaction the caller may hold on another connection.
			Using scConnection As New SqlConnection(g_strConnectionString)

				' Opening explicitly means Fill finds the connection already open and leaves it
				' open. Closing it is left to the code after Fill and to the Using block.
				scConnection.Open()

				Using scCmd As New SqlCommand( _
							strSQL, _
							scConnection _
						)

					Using daDataAdaptor As New SqlDataAdapter( _
									scCmd _
								)

						' Rows are appended to the "POD_ReceiptEntry" table. Calling twice without
						' clearing it doubles the rows, unless that table has a primary key, in
						' which case rows with matching keys are updated in place instead.
						daDataAdaptor.Fill(dsDataSet, "POD_ReceiptEntry")

					End Using

				End Using

				' Close is reached only on success. If Fill throws, leaving the Using block
				' disposes the connection, and disposing also closes it.
				scConnection.Close()

			End Using

		Catch exThreadAbortException As Threading.ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException( _
						"clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " & _
						exException.Message, _
						exException)
		End Try

	End Sub

	'=========================================================================
	'  FillSort
	'=========================================================================
	Friend Shared Sub FillSort( _
				ByVal dsDataSet As System.Data.DataSet, _
				ByVal strOrderBy As String _
			)

		' The same as the unfiltered Fill, with the caller's strOrderBy appended after "ORDER BY".
		Try

			Dim strSQL As String

			' strOrderBy goes into the SQL exactly as given, not as a parameter, so it must be a
			' valid ORDER BY list for this table. "[ReceiptID], [LineNumber] DESC" gives "... FROM
			' [POD_ReceiptEntry] ORDER BY [ReceiptID], [LineNumber] DESC". An empty string or
			' Nothing leaves "ORDER BY " with nothing after it, and the server rejects the
			' statement.
			strSQL = "" & _
                        "SELECT " & _
                            "[ID], " & _
                            "[DBTimeStamp], " & _
                            "[StoreID], " & _
                            "[LinkID], " & _
                            "[ReceiptID], " & _
                            "[LineNumber], " & _
                            "[EntryType], " & _
                            "[EntryID], " & _
                            "[ItemTaxID], " & _
                            "[OrderNumber], " & _
                            "[Description], " & _
                            "[UOMID], " & _
                            "[Quantity], " & _
                            "[QtyInvoiced], " & _
                            "[QtyPerUOM], " & _
                            "[UnitCost], " & _
                            "[LineDiscRate], " & _
                            "[UnitCostRMS], " & _
                            "[UnitCostInv], " & _
                            "[OrderEntryID], " & _
                            "[InventoryOfflineID], " & _
                            "[Comment], " & _
                            "[Correction], " & _
                            "[BIDPrice], " & _
                            "[SyncGuid] " & _
                        "FROM [POD_ReceiptEntry] " & _
                        "ORDER BY " & strOrderBy


			Using scConnection As New SqlConnection(g_strConnectionString)

				scConnection.Open()

				Using scCmd As New SqlCommand( _
							strSQL, _
							scConnection _
						)

					Using daDataAdaptor As New SqlDataAdapter( _
									scCmd _
								)

						' If the target table has a primary key and already holds rows, rows with
						' matching keys are updated where they stand. The table then need not end
						' up in the requested order.
						daDataAdaptor.Fill(dsDataSet, "POD_ReceiptEntry")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch exThreadAbortException As Threading.ThreadAbortException
			Throw
		Catch exException As Exception
			' Failures here are wrapped with the same "Fill" prefix as the unsorted overload.
			Throw New ApplicationException( _
						"clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " & _
						exException.Message, _
						exException)
		End Try

	End Sub

	'=========================================================================
	'  Fill
	'=========================================================================
	Friend Shared Sub Fill( _
			ByVal dsDataSet As System.Data.DataSet, _
            ByVal ParamArray aspParams() As SqlParameter _
		)

		' The own-connection counterpart of the parameter overload of GetRecord. It uses the same
		' predicate building and the same '@' rule, and an empty ParamArray loads the whole table.
		Try

			Dim strSQL As String

            Dim aListPredicates As New List(Of String)

			strSQL = "" & _
                        "SELECT " & _
                            "[ID], " & _
                            "[DBTimeStamp], " & _
                            "[StoreID], " & _
                            "[LinkID], " & _
                            "[ReceiptID], " & _
                            "[LineNumber], " & _
                            "[EntryType], " & _
                            "[EntryID], " & _
                            "[ItemTaxID], " & _
                            "[OrderNumber], " & _
                            "[Description], " & _
                            "[UOMID], " & _
                            "[Quantity], " & _
                            "[QtyInvoiced], " & _
                            "[QtyPerUOM], " & _
                            "[UnitCost], " & _
                            "[LineDiscRate], " & _
                            "[UnitCostRMS], " & _
                            "[UnitCostInv], " & _
                            "[OrderEntryID], " & _
                            "[InventoryOfflineID], " & _
                            "[Comment], " & _
                            "[Correction], " & _
                            "[BIDPrice], " & _
                            "[SyncGuid] " & _
                        "FROM [POD_ReceiptEntry]" & _
                    ""

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
                        )
                End If

                ' For example, "@StoreID" with value 3 becomes "[StoreID] = @StoreID". The value
                ' itself travels only in the parameter.
                aListPredicates.Add( _
                        "[" & _
                            spParam.ParameterName.Trim(New Char() {"@"c}) & _
                        "] = " & spParam.ParameterName _
                    )

            Next spParam

            If aListPredicates.Count > 0 Then
                strSQL &= " WHERE " & Join(aListPredicates.ToArray, " AND ")
            End If

            ' The connection is created only after every name has passed the '@' check. A bad name
            ' therefore fails before any connection is opened.
            Using scConnection As New SqlConnection(g_strConnectionString)

				scConnection.Open()

                Using scCmd As New SqlCommand(
                            strSQL,
                            scConnection
                        )

                    ' The parameters must be attached before Fill executes the command, or the
                    ' server reports the placeholders in the WHERE text as undeclared variables.
                    scCmd.Parameters.AddRange(aspParams)

                    Using daDataAdaptor As New SqlDataAdapter(
                                    scCmd
                                )

                        ' Rows matching all predicates are added to the caller's
                        ' "POD_ReceiptEntry" table. Any rows already there stay unless a primary
                        ' key causes them to be updated.
                        daDataAdaptor.Fill(dsDataSet, "POD_ReceiptEntry")

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch exThreadAbortException As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException(
                        "clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " &
                        exException.Message,
                        exException)
        End Try

    End Sub

    '=========================================================================
    '  FillSort
    '=========================================================================
    Friend Shared Sub FillSort(
            ByVal dsDataSet As System.Data.DataSet,
            ByVal strOrderBy As String,
            ByVal ParamArray aspParams() As SqlParameter
        )

        ' Combines the parameter filter of the matching Fill overload with a caller-supplied sort.
        Try

            Dim strSQL As String

            Dim aListPredicates As New List(Of String)

            strSQL = "" &
                        "SELECT " &
                            "[ID], " &
                            "[DBTimeStamp], " &
                            "[StoreID], " &
                            "[LinkID], " &
                            "[ReceiptID], " &
                            "[LineNumber], " &
                            "[EntryType], " &
                            "[EntryID], " &
                            "[ItemTaxID], " &
                            "[OrderNumber], " &
                            "[Description], " &
                            "[UOMID], " &
                            "[Quantity], " &
                            "[QtyInvoiced], " &
                            "[QtyPerUOM], " &
                            "[UnitCost], " &
                            "[LineDiscRate], " &
                            "[UnitCostRMS], " &
                            "[UnitCostInv], " &
                            "[OrderEntryID], " &
                            "[InventoryOfflineID], " &
                            "[Comment], " &
                            "[Correction], " &
                            "[BIDPrice], " &
                            "[SyncGuid] " &
                        "FROM [POD_ReceiptEntry]" & _
                    ""

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName
                        )
                End If

                aListPredicates.Add(
                        "[" &
                            spParam.ParameterName.Trim(New Char() {"@"c}) &
                        "] = " & spParam.ParameterName
                    )

            Next spParam

            If aListPredicates.Count > 0 Then
                ' The WHERE text must be appended before ORDER BY, because SQL requires that
                ' clause order. With no parameters, the text goes straight from the table name to
                ' the sort.
                strSQL &= " WHERE " & Join(aListPredicates.ToArray, " AND ")
            End If

            ' For example, @ReceiptID with strOrderBy "[LineNumber]" gives "... FROM
            ' [POD_ReceiptEntry] WHERE [ReceiptID] = @ReceiptID ORDER BY [LineNumber]". The sort
            ' text is inserted as given, as in the other FillSort overloads.
            strSQL &= " " &
                        "ORDER BY " & strOrderBy


            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scCmd As New SqlCommand(
                            strSQL,
                            scConnection
                        )

                    ' The parameters are attached to this command only, so the one-collection rule
                    ' for SqlParameter applies here too.
                    scCmd.Parameters.AddRange(aspParams)

                    Using daDataAdaptor As New SqlDataAdapter(
                                    scCmd
                                )

                        daDataAdaptor.Fill(dsDataSet, "POD_ReceiptEntry")

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch exThreadAbortException As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            ' A failure in building, connecting or reading ends up in this single wrapped
            ' exception, with the original as InnerException.
            Throw New ApplicationException(
                        "clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " &
                        exException.Message,
                        exException)
        End Try

    End Sub

    '=========================================================================
    '  FillLike
    '=========================================================================
    Friend Shared Sub FillLike(
            ByVal dsDataSet As System.Data.DataSet,
            ByVal ParamArray aspParams() As SqlParameter
        )

        ' Loads into the caller's DataSet over its own connection, using LIKE for string values
        ' and equality for all others, the same split as in GetRecordLike.
        Try

            Dim strSQL As String

            Dim aListPredicates As New List(Of String)

            strSQL = "" &
                        "SELECT " &
                            "[ID], " &
                            "[DBTimeStamp], " &
                            "[StoreID], " &
                            "[LinkID], " &
                            "[ReceiptID], " &
                            "[LineNumber], " &
                            "[EntryType], " &
                            "[EntryID], " &
                            "[ItemTaxID], " &
                            "[OrderNumber], " &
                            "[Description], " &
                            "[UOMID], " &
                            "[Quantity], " &
                            "[QtyInvoiced], " &
                            "[QtyPerUOM], " &
                            "[UnitCost], " &
                            "[LineDiscRate], " &
                            "[UnitCostRMS], " &
                            "[UnitCostInv], " &
                            "[OrderEntryID], " &
                            "[InventoryOfflineID], " &
                            "[Comment], " &
                            "[Correction], " &
                            "[BIDPrice], " &
                            "[SyncGuid] " &
                        "FROM [POD_ReceiptEntry]" & _
                    ""

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName
                        )
                End If

                ' Only the runtime type of Value decides the operator. An empty string is still a
                ' String, so it yields LIKE with an empty pattern, which matches only empty column
                ' values.
                If TypeOf (spParam.Value) Is System.String Then
                    aListPredicates.Add(
                            "[" &
                                spParam.ParameterName.Trim(New Char() {"@"c}) &
                            "] LIKE " & spParam.ParameterName
                        )
                Else
                    ' Non-string values, including Nothing and DBNull, fall here and use "=".
                    aListPredicates.Add(
                            "[" &
                                spParam.ParameterName.Trim(New Char() {"@"c}) &
                            "] = " & spParam.ParameterName
                        )
                End If

            Next spParam

            If aListPredicates.Count > 0 Then
                ' With no parameters, no WHERE clause is added and the whole table is loaded, just
                ' as in the plain Fill.
                strSQL &= " WHERE " & Join(aListPredicates.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scCmd As New SqlCommand(
                            strSQL,
                            scConnection
                        )

                    ' The caller's string values go through as parameters, so wildcard characters
                    ' inside them are read as LIKE syntax, not as literal text.
                    scCmd.Parameters.AddRange(aspParams)

                    Using daDataAdaptor As New SqlDataAdapter(
                                    scCmd
                                )

                        ' Matching rows are added to any rows already in the caller's table, as
                        ' with the other Fill overloads.
                        daDataAdaptor.Fill(dsDataSet, "POD_ReceiptEntry")

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch exThreadAbortException As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException(
                        "clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " &
                        exException.Message,
                        exException)
        End Try

    End Sub

    '=========================================================================
    '  FillLikeSort
    '=========================================================================
    Friend Shared Sub FillLikeSort(
            ByVal dsDataSet As System.Data.DataSet,
            ByVal strOrderBy As String,
            ByVal ParamArray aspParams() As SqlParameter
        )

        ' Applies the FillLike filter and then sorts by the caller's ORDER BY text.
        Try

            Dim strSQL As String
            Dim aListPredicates As New List(Of String)

            strSQL = "" &
                        "SELECT " &
                            "[ID], " &
                            "[DBTimeStamp], " &
                            "[StoreID], " &
                            "[LinkID], " &
                            "[ReceiptID], " &
                            "[LineNumber], " &
                            "[EntryType], " &
                            "[EntryID], " &
                            "[ItemTaxID], " &
                            "[OrderNumber], " &
                            "[Description], " &
                            "[UOMID], " &
                            "[Quantity], " &
                            "[QtyInvoiced], " &
                            "[QtyPerUOM], " &
                            "[UnitCost], " &
                            "[LineDiscRate], " &
                            "[UnitCostRMS], " &
                            "[UnitCostInv], " &
                            "[OrderEntryID], " &
                            "[InventoryOfflineID], " &
                            "[Comment], " &
                            "[Correction], " &
                            "[BIDPrice], " &
                            "[SyncGuid] " &
                        "FROM [POD_ReceiptEntry]" & _
                    ""

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName
                        )
                End If

                ' As in FillLike, the operator for each parameter depends only on whether its
                ' Value is a String.
                If TypeOf (spParam.Value) Is System.String Then
                    aListPredicates.Add(
                            "[" &
                                spParam.ParameterName.Trim(New Char() {"@"c}) &
                            "] LIKE " & spParam.ParameterName
                        )
                Else
                    aListPredicates.Add(
                            "[" &
                                spParam.ParameterName.Trim(New Char() {"@"c}) &
                            "] = " & spParam.ParameterName
                        )
                End If

            Next spParam

            If aListPredicates.Count > 0 Then
                strSQL &= " WHERE " & Join(aListPredicates.ToArray, " AND ")
            End If

            ' The sort always follows the optional WHERE clause. For example, @Description =
            ' "%bolt%" with "[Description]" gives "... WHERE [Description] LIKE @Description ORDER
            ' BY [Description]". An empty strOrderBy leaves a bare ORDER BY and the statement
            ' fails.
            strSQL &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scCmd As New SqlCommand(
                            strSQL,
                            scConnection
                        )

                    ' Parameters are added after the SQL text is final, and their names must match
                    ' the placeholders built in the loop.
                    scCmd.Parameters.AddRange(aspParams)

                    Using daDataAdaptor As New SqlDataAdapter(
                                    scCmd
                                )

                        ' Rows arrive sorted, but existing keyed rows in the target table are
                        ' updated in place, as in the other sorted overloads.
                        daDataAdaptor.Fill(dsDataSet, "POD_ReceiptEntry")

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch exThreadAbortException As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException(
                        "clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " &
                        exException.Message,
                        exException)
        End Try

    End Sub

    '=========================================================================
    '  Fill
    '=========================================================================
	Friend Shared Sub Fill(
			ByVal dsDataSet As System.Data.DataSet, _
            ByVal intID As Integer _
        )

        ' The own-connection version of GetDataSet. It reads the rows whose ID equals intID into
        ' the caller's DataSet instead of returning a new object.
        Try

            Dim strSQL As String

            strSQL = "" & _
                        "SELECT " & _
                            "[ID], " & _
                            "[DBTimeStamp], " & _
                            "[StoreID], " & _
                            "[LinkID], " & _
                            "[ReceiptID], " & _
                            "[LineNumber], " & _
                            "[EntryType], " & _
                            "[EntryID], " & _
                            "[ItemTaxID], " & _
                            "[OrderNumber], " & _
                            "[Description], " & _
                            "[UOMID], " & _
                            "[Quantity], " & _
                            "[QtyInvoiced], " & _
                            "[QtyPerUOM], " & _
                            "[UnitCost], " & _
                            "[LineDiscRate], " & _
                            "[UnitCostRMS], " & _
                            "[UnitCostInv], " & _
                            "[OrderEntryID], " & _
                            "[InventoryOfflineID], " & _
                            "[Comment], " & _
                            "[Correction], " & _
                            "[BIDPrice], " & _
                            "[SyncGuid] " & _
                        "FROM [POD_ReceiptEntry] " & _
                        "WHERE [ID] = @ID" & _
                        ""

            Using scConnection As New SqlConnection(g_strConnectionString)

                scConnection.Open()

                Using scCmd As New SqlCommand( _
                            strSQL, _
                            scConnection _
                        )

					' The ID is sent as an Int parameter inferred from the Integer, so only exact
					' matches are read.
					scCmd.Parameters.AddWithValue("@ID", intID)

                    Using daDataAdaptor As New SqlDataAdapter( _
                                    scCmd _
                                )

						' When no row has this ID, nothing is added and the caller's existing rows
						' are untouched.
						daDataAdaptor.Fill(dsDataSet, "POD_ReceiptEntry")

                    End Using

                End Using

                ' As in the other own-connection overloads, Dispose at End Using also closes the
                ' connection when Fill throws before this line.
                scConnection.Close()

            End Using

		Catch exThreadAbortException As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                        "clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " & _
                        exException.Message, _
                        exException)
        End Try

    End Sub

	'=========================================================================
	'  FillSort
	'=========================================================================
	Friend Shared Sub FillSort( _
				ByVal dsDataSet As System.Data.DataSet, _
				ByVal strOrderBy As String, _
				ByVal intID As Integer _
			)

		' Reads the rows with the given ID and sorts them by the caller's text.
		Try

			Dim strSQL As String

			' The single space between "@ID" and "ORDER BY" is required. Without it, the text
			' would read "@IDORDER BY ...", which the server treats as an undeclared variable.
			' strOrderBy again goes in as given.
			strSQL = "" & _
                        "SELECT " & _
                            "[ID], " & _
                            "[DBTimeStamp], " & _
                            "[StoreID], " & _
                            "[LinkID], " & _
                            "[ReceiptID], " & _
                            "[LineNumber], " & _
                            "[EntryType], " & _
                            "[EntryID], " & _
                            "[ItemTaxID], " & _
                            "[OrderNumber], " & _
                            "[Description], " & _
                            "[UOMID], " & _
                            "[Quantity], " & _
                            "[QtyInvoiced], " & _
                            "[QtyPerUOM], " & _
                            "[UnitCost], " & _
                            "[LineDiscRate], " & _
                            "[UnitCostRMS], " & _
                            "[UnitCostInv], " & _
                            "[OrderEntryID], " & _
                            "[InventoryOfflineID], " & _
                            "[Comment], " & _
                            "[Correction], " & _
                            "[BIDPrice], " & _
                            "[SyncGuid] " & _
                        "FROM [POD_ReceiptEntry] " & _
                        "WHERE [ID] = @ID" & _
                        " " & _
                        "ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(g_strConnectionString)

				scConnection.Open()

				Using scCmd As New SqlCommand( _
							strSQL, _
							scConnection _
						)

					' The ID is bound after the command is built on this connection and before
					' Fill executes it.
					scCmd.Parameters.AddWithValue("@ID", intID)

					Using daDataAdaptor As New SqlDataAdapter( _
									scCmd _
								)

						' Rows go into the caller's "POD_ReceiptEntry" table alongside any already
						' present.
						daDataAdaptor.Fill(dsDataSet, "POD_ReceiptEntry")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch exThreadAbortException As Threading.ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException( _
						"clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " & _
						exException.Message, _
						exException)
		End Try

	End Sub

	'=========================================================================
	'  Fill
	'=========================================================================
	Friend Shared Sub Fill(
			ByVal dsDataSet As System.Data.DataSet, _
            ByVal scConnection As SqlConnection _
        )

        ' Reads the whole table over a connection the caller supplies. No transaction is passed,
        ' and the caller keeps ownership of the connection.
        Try

            Dim strSQL As String

            strSQL = "" & _
                        "SELECT " & _
                            "[ID], " & _
                            "[DBTimeStamp], " & _
                            "[StoreID], " & _
                            "[LinkID], " & _
                            "[ReceiptID], " & _
                            "[LineNumber], " & _
                            "[EntryType], " & _
                            "[EntryID], " & _
                            "[ItemTaxID], " & _
                            "[OrderNumber], " & _
                            "[Description], " & _
                            "[UOMID], " & _
                            "[Quantity], " & _
                            "[QtyInvoiced], " & _
                            "[QtyPerUOM], " & _
                            "[UnitCost], " & _
                            "[LineDiscRate], " & _
                            "[UnitCostRMS], " & _
                            "[UnitCostInv], " & _
                            "[OrderEntryID], " & _
                            "[InventoryOfflineID], " & _
                            "[Comment], " & _
                            "[Correction], " & _
                            "[BIDPrice], " & _
                            "[SyncGuid] " & _
                        "FROM [POD_ReceiptEntry]" & _
                        ""

            ' The command has no transaction. If the caller has begun a local transaction on
            ' scConnection, SqlClient raises InvalidOperationException when Fill runs, and it is
            ' wrapped below. Inside a transaction, the GetDataSet and GetRecord functions accept
            ' the transaction instead.
            Using scCmd As New SqlCommand( _
                        strSQL, _
                        scConnection _
                    )

                Using daDataAdaptor As New SqlDataAdapter( _
                                scCmd _
                            )

					' Fill opens scConnection if it is closed and closes it afterwards, and an
					' open connection stays open. Nothing here disposes the connection.
					daDataAdaptor.Fill(dsDataSet, "POD_ReceiptEntry")

                End Using

            End Using

		Catch exThreadAbortException As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            ' Connection failures, such as an unopenable or already disposed connection, surface
            ' here wrapped as ApplicationException.
            Throw New ApplicationException( _
                        "clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " & _
                        exException.Message, _
                        exException)
        End Try

    End Sub

    '=========================================================================
    '  FillSort
    '=========================================================================
    Friend Shared Sub FillSort(
            ByVal dsDataSet As System.Data.DataSet,
            ByVal strOrderBy As String,
            ByVal scConnection As SqlConnection
        )

        ' The sorted form of the caller-connection Fill, with the same ownership and transaction
        ' rules.
        Try

            Dim strSQL As String

            ' The ORDER BY text follows the table name directly because there is no filter. For
            ' example, "[LineNumber]" gives "... FROM [POD_ReceiptEntry] ORDER BY [LineNumber]".
            strSQL = "" &
                        "SELECT " &
                            "[ID], " &
                            "[DBTimeStamp], " &
                            "[StoreID], " &
                            "[LinkID], " &
                            "[ReceiptID], " &
                            "[LineNumber], " &
                            "[EntryType], " &
                            "[EntryID], " &
                            "[ItemTaxID], " &
                            "[OrderNumber], " &
                            "[Description], " &
                            "[UOMID], " &
                            "[Quantity], " &
                            "[QtyInvoiced], " &
                            "[QtyPerUOM], " &
                            "[UnitCost], " &
                            "[LineDiscRate], " &
                            "[UnitCostRMS], " &
                            "[UnitCostInv], " &
                            "[OrderEntryID], " &
                            "[InventoryOfflineID], " &
                            "[Comment], " &
                            "[Correction], " &
                            "[BIDPrice], " &
                            "[SyncGuid] " &
                        "FROM [POD_ReceiptEntry] " &
                        "ORDER BY " & strOrderBy

            ' As in the unsorted overload, no transaction is attached, so this fails if the caller
            ' has a local transaction pending on scConnection.
            Using scCmd As New SqlCommand(
                        strSQL,
                        scConnection
                    )

                Using daDataAdaptor As New SqlDataAdapter(
                                scCmd
                            )

					' The connection's open or closed state is the same after Fill as before,
					' because Fill restores a connection it opened itself.
					daDataAdaptor.Fill(dsDataSet, "POD_ReceiptEntry")

                End Using

            End Using

		Catch exThreadAbortException As Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException(
                        "clsDbPOD_ReceiptEntry.Fill: Error retrieving data from table """ & "POD_ReceiptEntry" & """: " &
                        exException.Message,
                        exException)
        End Try

    End Sub

#End Region

End Class
