' Shared helpers that update rows of the WorksheetHeader_PurchaseOrder table by ID and read its
' rows into the typed table and row classes clsDtWorksheetHeader_PurchaseOrder and
' clsDrWorksheetHeader_PurchaseOrder. The Update overloads run on a connection, and optionally a
' transaction, that the caller supplies and must already have opened. The read methods open and
' close their own connection from g_strConnectionString for each call. The ParamArray overloads
' build their SET or WHERE list from the parameter names, so each name must be a column name with
' a leading '@'. Every method rethrows ThreadAbortException unchanged and wraps any other failure
' in an ApplicationException that names the method and table.
Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder

	#Region " Public Methods "

		#Region " Update "
			''' <summary>Updates a record in the WorksheetHeader_PurchaseOrder table using the specified SqlParameters.</summary>
			Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
				Dim strSQL As String
				' Holds one "[Column] = @Column" fragment per supplied parameter, in the order the
				' caller passed them.
				Dim aryFields As New System.Collections.Generic.List(Of String)
				Try
					' With no parameters the loop adds nothing, the statement becomes "SET
					' WHERE", and ExecuteNonQuery fails with a SQL syntax error that the outer
					' Catch wraps.
					For Each spParam As SqlClient.SqlParameter In aspParams
						' This exception is raised inside the Try, so the general Catch below
						' wraps it again in an ApplicationException with the Update prefix.
						If spParam.ParameterName.StartsWith("@") = False Then
							Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
						Else
							' The column name is the parameter name without its leading '@', so
							' "@PONumber" becomes "[PONumber] = @PONumber".
							aryFields.Add("[" & spParam.ParameterName.TrimStart("@") & "] = " & spParam.ParameterName)
						End If
					Next
					' For @PONumber and @Remarks the result is "UPDATE
					' [WorksheetHeader_PurchaseOrder] SET [PONumber] = @PONumber, [Remarks] =
					' @Remarks WHERE [ID] = @ID".
					strSQL = "UPDATE [WorksheetHeader_PurchaseOrder] " & _
						"SET " & String.Join(", ", aryFields.ToArray()) & " " & _
						"WHERE [ID] = @ID"
					' No transaction is given here. SqlClient refuses to run a command without one
					' when its connection has a pending local transaction, so in that case use the
					' overload that takes stTransaction.
					Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection)
						' The method supplies @ID itself, so the row is chosen by intID rather
						' than by anything in aspParams.
						cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
						' The caller's SqlParameter objects go into this command's collection as
						' they are. ADO.NET lets a SqlParameter belong to only one collection, so
						' reusing the same objects in another command throws.
						cmdToExecute.Parameters.AddRange(aspParams)
						' The affected-row count is discarded, so an ID that matches no row
						' completes without error.
						cmdToExecute.ExecuteNonQuery()
					End Using
				Catch Exp As System.Threading.ThreadAbortException
					' Rethrown on its own so a thread abort is not wrapped in the
					' ApplicationException below.
					Throw
				Catch ex As Exception
					' The original exception is kept as InnerException, and its message is
					' appended after the method and table prefix.
					Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Update: Error updating record in table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
				End Try
			End Sub

			''' <summary>Updates a record in the WorksheetHeader_PurchaseOrder table.</summary>
			Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
						ByVal stTransaction As SqlClient.SqlTransaction, _
						ByVal intID As Integer, _
						ByVal intWorksheetID As Nullable(Of Integer), _
						ByVal strPONumber As String, _
						ByVal dtDateCreated As Nullable(Of Date), _
						ByVal strTo As String, _
						ByVal strShipTo As String, _
						ByVal strRequisitioner As String, _
						ByVal strShipVia As String, _
						ByVal strFOBPoint As String, _
						ByVal strTerms As String, _
						ByVal dblTaxRate As Nullable(Of Double), _
						ByVal decShipping As Nullable(Of Decimal), _
						ByVal strFreight As String, _
						ByVal dtRequiredDate As Date, _
						ByVal strConfirmingTo As String, _
						ByVal strRemarks As String, _
						ByVal intSupplierID As Nullable(Of Integer), _
						ByVal intCurrencyID As Nullable(Of Integer), _
						ByVal dblExchangeRate As Nullable(Of Double), _
						ByVal decOtherFees As Decimal, _
						ByVal intMasterPOID As Integer, _
						ByVal guidSyncGuid As System.Guid)

				Dim strSQL As String
				Try
					' Writes every column except ID, which selects the row, and DBTimeStamp, which
					' this class only reads.
					strSQL = "UPDATE [WorksheetHeader_PurchaseOrder] " & _
						"SET [WorksheetID] = @WorksheetID, " & _
						"[PONumber] = @PONumber, " & _
						"[DateCreated] = @DateCreated, " & _
						"[To] = @To, " & _
						"[ShipTo] = @ShipTo, " & _
						"[Requisitioner] = @Requisitioner, " & _
						"[ShipVia] = @ShipVia, " & _
						"[FOBPoint] = @FOBPoint, " & _
						"[Terms] = @Terms, " & _
						"[TaxRate] = @TaxRate, " & _
						"[Shipping] = @Shipping, " & _
						"[Freight] = @Freight, " & _
						"[RequiredDate] = @RequiredDate, " & _
						"[ConfirmingTo] = @ConfirmingTo, " & _
						"[Remarks] = @Remarks, " & _
						"[SupplierID] = @SupplierID, " & _
						"[CurrencyID] = @CurrencyID, " & _
						"[ExchangeRate] = @ExchangeRate, " & _
						"[OtherFees] = @OtherFees, " & _
						"[MasterPOID] = @MasterPOID, " & _
						"[SyncGuid] = @SyncGuid " & _
						"WHERE [ID] = @ID"
					' The command is enlisted in stTransaction so the update commits or rolls back
					' with the caller's other work.
					Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
						cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
						' Each nullable or reference argument that has no value is sent as
						' DBNull.Value, which stores SQL NULL in its column. Otherwise the value
						' is sent with the SQL type named here.
						If intWorksheetID.HasValue = False Then
							cmdToExecute.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
						End If
						' A Nothing string becomes NULL, but an empty string is stored as an empty
						' NVARCHAR, so the two stay distinct in the table.
						If strPONumber Is Nothing Then
							cmdToExecute.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
						End If
						If dtDateCreated.HasValue = False Then
							cmdToExecute.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
						End If
						If strTo Is Nothing Then
							cmdToExecute.Parameters.Add("@To", SqlDbType.NVarChar).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
						End If
						If strShipTo Is Nothing Then
							cmdToExecute.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
						End If
						If strRequisitioner Is Nothing Then
							cmdToExecute.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
						End If
						If strShipVia Is Nothing Then
							cmdToExecute.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
						End If
						If strFOBPoint Is Nothing Then
							cmdToExecute.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
						End If
						If strTerms Is Nothing Then
							cmdToExecute.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
						End If
						If dblTaxRate.HasValue = False Then
							cmdToExecute.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
						End If
						' "Is Nothing" on a Nullable(Of Decimal) is True when it has no value, so
						' this behaves the same as the HasValue checks used for the other fields.
						If decShipping Is Nothing Then
							cmdToExecute.Parameters.Add("@Shipping", SqlDbType.Money).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
						End If
						If strFreight Is Nothing Then
							cmdToExecute.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
						End If
						' RequiredDate is a plain Date, so this overload always writes a value and
						' can never set the column to NULL.
						cmdToExecute.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
						If strConfirmingTo Is Nothing Then
							cmdToExecute.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
						End If
						If strRemarks Is Nothing Then
							cmdToExecute.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
						End If
						' For Nullable(Of Integer), "Is Nothing" is the same test as HasValue =
						' False.
						If intSupplierID Is Nothing Then
							cmdToExecute.Parameters.Add("@SupplierID", SqlDbType.Int).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
						End If
						If intCurrencyID.HasValue = False Then
							cmdToExecute.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
						End If
						If dblExchangeRate.HasValue = False Then
							cmdToExecute.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
						Else
							cmdToExecute.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
						End If
						' OtherFees, MasterPOID and SyncGuid are non-nullable arguments, so they
						' are always written with a value.
						cmdToExecute.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
						cmdToExecute.Parameters.Add("@MasterPOID", SqlDbType.Int).Value = intMasterPOID
						cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
						' As in the other overloads, the row count is ignored, and a missing ID is
						' not reported.
						cmdToExecute.ExecuteNonQuery()
					End Using
				Catch Exp As System.Threading.ThreadAbortException
					Throw
				Catch ex As Exception
					Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Update: Error updating record in table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
				End Try
			End Sub

			''' <summary>Updates a record in the WorksheetHeader_PurchaseOrder table using the values of a clsDrWorksheetHeader_PurchaseOrder row.</summary>
			Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder)
				Dim strSQL As String
				Try
					' Uses the same SET list as the explicit-argument overload. Only the source of
					' the values differs.
					strSQL = "UPDATE [WorksheetHeader_PurchaseOrder] " & _
						"SET [WorksheetID] = @WorksheetID, " & _
						"[PONumber] = @PONumber, " & _
						"[DateCreated] = @DateCreated, " & _
						"[To] = @To, " & _
						"[ShipTo] = @ShipTo, " & _
						"[Requisitioner] = @Requisitioner, " & _
						"[ShipVia] = @ShipVia, " & _
						"[FOBPoint] = @FOBPoint, " & _
						"[Terms] = @Terms, " & _
						"[TaxRate] = @TaxRate, " & _
						"[Shipping] = @Shipping, " & _
						"[Freight] = @Freight, " & _
						"[RequiredDate] = @RequiredDate, " & _
						"[ConfirmingTo] = @ConfirmingTo, " & _
						"[Remarks] = @Remarks, " & _
						"[SupplierID] = @SupplierID, " & _
						"[CurrencyID] = @CurrencyID, " & _
						"[ExchangeRate] = @ExchangeRate, " & _
						"[OtherFees] = @OtherFees, " & _
						"[MasterPOID] = @MasterPOID, " & _
						"[SyncGuid] = @SyncGuid " & _
						"WHERE [ID] = @ID"
					' The caller's transaction is attached, as in the explicit-argument overload.
					Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
						' The row's ID column selects the record. Column values are copied from
						' the row by name with no conversion, so a DBNull in the row is written as
						' NULL.
						cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
						' The typed row is read by column name, so every column named here must
						' exist in the row's table. A missing one throws and is wrapped by the
						' Catch.
						cmdToExecute.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")
						cmdToExecute.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = drRow("PONumber")
						cmdToExecute.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = drRow("DateCreated")
						cmdToExecute.Parameters.Add("@To", SqlDbType.NVarChar).Value = drRow("To")
						cmdToExecute.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
						cmdToExecute.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
						cmdToExecute.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = drRow("ShipVia")
						cmdToExecute.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
						cmdToExecute.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
						cmdToExecute.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
						cmdToExecute.Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
						cmdToExecute.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
						cmdToExecute.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
						cmdToExecute.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = drRow("ConfirmingTo")
						cmdToExecute.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = drRow("Remarks")
						cmdToExecute.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
						cmdToExecute.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
						cmdToExecute.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
						cmdToExecute.Parameters.Add("@OtherFees", SqlDbType.Money).Value = drRow("OtherFees")
						cmdToExecute.Parameters.Add("@MasterPOID", SqlDbType.Int).Value = drRow("MasterPOID")
						cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
						' The row's RowState is left unchanged. The method writes to the database
						' only and does not call AcceptChanges on the row.
						cmdToExecute.ExecuteNonQuery()
					End Using
				Catch Exp As System.Threading.ThreadAbortException
					Throw
				Catch ex As Exception
					Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Update: Error updating record in table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
				End Try
			End Sub

			''' <summary>Updates a record in the WorksheetHeader_PurchaseOrder table using the specified SqlParameters.</summary>
			Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
				Dim strSQL As String
				Dim aryFields As New System.Collections.Generic.List(Of String)
				Try
					' Same parameter-driven update as the first ParamArray overload, run inside
					' stTransaction.
					For Each spParam As SqlClient.SqlParameter In aspParams
						If spParam.ParameterName.StartsWith("@") = False Then
							Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
						Else
							' Only leading '@' characters are removed, so "@Terms" maps to the
							' column [Terms].
							aryFields.Add("[" & spParam.ParameterName.TrimStart("@") & "] = " & spParam.ParameterName)
						End If
					Next
					' Builds the same SET list as the non-transaction overload. With an empty
					' aspParams the SQL is invalid and the wrapped error surfaces here.
					strSQL = "UPDATE [WorksheetHeader_PurchaseOrder] " & _
						"SET " & String.Join(", ", aryFields.ToArray()) & " " & _
						"WHERE [ID] = @ID"
					Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
						cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
						' These parameter objects become owned by this command's collection, so
						' build new SqlParameter instances for each call.
						cmdToExecute.Parameters.AddRange(aspParams)
						cmdToExecute.ExecuteNonQuery()
					End Using
				Catch Exp As System.Threading.ThreadAbortException
					Throw
				Catch ex As Exception
					Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Update: Error updating record in table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
				End Try
			End Sub

		#End Region ' Update

		#Region " GetDataRow "
			''' <summary>Returns a clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder containing the first row from table WorksheetHeader_PurchaseOrder.</summary>
			''' <remarks>If there are no rows, returns Nothing.</remarks>
			Friend Shared Function GetDataRow() As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
				Dim drFirstRow As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
				Dim strSQL As String

				' Starts as Nothing so an empty table returns Nothing rather than an exception.
				drFirstRow = Nothing
				Try
					' Selects DBTimeStamp as well, so the typed table receives every column the
					' Update methods write plus the row-version column.
					strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
						"FROM [WorksheetHeader_PurchaseOrder]"
					' A new connection from g_strConnectionString is opened per call. The Using
					' block closes it even when Fill or the cast throws.
					Using cnConnection As New SqlClient.SqlConnection(g_strConnectionString)
						cnConnection.Open()
						Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnConnection)
							Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
								Using dtDataTable As New clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder
									' No ORDER BY is given, so which row ends up first is whatever
									' order SQL Server returns.
									daAdapter.Fill(dtDataTable)
									If dtDataTable.Rows.Count > 0 Then
										' The cast relies on the typed table creating rows of the
										' typed row class. Any other row type would raise
										' InvalidCastException, which is wrapped below.
										drFirstRow = DirectCast(dtDataTable.Rows(0), clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder)
									End If
								End Using
							End Using
						End Using
						' Explicit close before the Using ends. The Dispose that follows also
						' closes the connection.
						cnConnection.Close()
					End Using
				Catch Exp As System.Threading.ThreadAbortException
					Throw
				Catch ex As Exception
					' The method prefix and table name make clear which read failed. The original
					' exception remains available as InnerException.
					Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataRow: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
				End Try

				' Returns Nothing when the table has no rows, and otherwise returns the first row
				' read.
				Return drFirstRow
			End Function

			''' <summary>Returns a clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder containing the first row from table WorksheetHeader_PurchaseOrder using the specified SqlParameters.</summary>
			''' <remarks>If there are no rows, returns Nothing.</remarks>
			Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
				Dim drFirstRow As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
				Dim strSQL As String
				Dim aryFields As New System.Collections.Generic.List(Of String)

				drFirstRow = Nothing
				Try
					' The WHERE clause, if any, is appended to this base SELECT after the loop.
					strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
						"FROM [WorksheetHeader_PurchaseOrder]"
					' Each parameter adds an equality test on the column of the same name. Passing
					' none returns the first row of the whole table.
					For Each spParam As SqlClient.SqlParameter In aspParams
						If spParam.ParameterName.StartsWith("@") = False Then
							Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
						Else
							' Trim removes '@' from both ends of the name, which differs from the
							' TrimStart used by Update. "@SupplierID" maps to [SupplierID].
							aryFields.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
						End If
					Next
					If aryFields.Count > 0 Then
						' For @SupplierID and @CurrencyID this appends " WHERE [SupplierID] =
						' @SupplierID AND [CurrencyID] = @CurrencyID". All conditions must hold.
						strSQL &= " WHERE " & Join(aryFields.ToArray, " AND ")
					End If
					Using cnConnection As New SqlClient.SqlConnection(g_strConnectionString)
						cnConnection.Open()
						Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnConnection)
							' The parameters are attached after the SQL is built, so names in the
							' WHERE text and in the collection match one for one.
							cmdToExecute.Parameters.AddRange(aspParams)
							Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
								Using dtDataTable As New clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder
									' With several matches only row 0 is kept. The rest are read
									' into the table and discarded when it is disposed.
									daAdapter.Fill(dtDataTable)
									If dtDataTable.Rows.Count > 0 Then
										drFirstRow = DirectCast(dtDataTable.Rows(0), clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder)
									End If
								End Using
							End Using
						End Using
						cnConnection.Close()
					End Using
				Catch Exp As System.Threading.ThreadAbortException
					Throw
				Catch ex As Exception
					Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataRow: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
				End Try

				' Returns Nothing when no row meets every condition.
				Return drFirstRow
			End Function

			''' <summary>Returns a clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder containing the first row from table WorksheetHeader_PurchaseOrder using the specified SqlParameters. Uses LIKE comparison for strings.</summary>
			''' <remarks>If there are no rows, returns Nothing.</remarks>
			Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
				Dim drFirstRow As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
				Dim strSQL As String
				Dim aryFields As New System.Collections.Generic.List(Of String)

				drFirstRow = Nothing
				Try
					strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
						"FROM [WorksheetHeader_PurchaseOrder]"
					' String-valued parameters get LIKE and all others get =, so matching depends
					' on the runtime type of each Value.
					For Each spParam As SqlClient.SqlParameter In aspParams
						If spParam.ParameterName.StartsWith("@") = False Then
							Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
						Else
							' The caller supplies any wildcards. A value of "PO%" matches every
							' PONumber starting with "PO", while a string without % or _ behaves
							' like an exact match.
							If TypeOf spParam.Value Is String Then
								aryFields.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
							Else
								' This covers numbers, dates, GUIDs and DBNull.Value. Under
								' default ANSI_NULLS, "= @x" with a NULL value matches no row.
								aryFields.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
							End If
						End If
					Next
					' Conditions are again joined with AND, and an empty list leaves the whole
					' table unfiltered.
					If aryFields.Count > 0 Then
						strSQL &= " WHERE " & Join(aryFields.ToArray, " AND ")
					End If
					Using cnConnection As New SqlClient.SqlConnection(g_strConnectionString)
						cnConnection.Open()
						Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnConnection)
							' The LIKE or = chosen for each column is fixed in the SQL text. The
							' parameters carry only the values.
							cmdToExecute.Parameters.AddRange(aspParams)
							Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
								Using dtDataTable As New clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder
									daAdapter.Fill(dtDataTable)
									If dtDataTable.Rows.Count > 0 Then
										drFirstRow = DirectCast(dtDataTable.Rows(0), clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder)
									End If
								End Using
							End Using
						End Using
						cnConnection.Close()
					End Using
				Catch Exp As System.Threading.ThreadAbortException
					Throw
				Catch ex As Exception
					' Failures here are reported with the GetDataRow prefix.
					Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataRow: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
				End Try

				Return drFirstRow
			End Function


			''' <summary>Returns a clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder from table WorksheetHeader_PurchaseOrder for the specified ID.</summary>
			''' <remarks>If no record could be found for the specified ID, returns Nothing.</remarks>
			Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
				Dim drFirstRow As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
				Dim strSQL As String

				drFirstRow = Nothing
				Try
					' Filters on ID, so at most one row is expected if ID is unique. Row 0 is
					' taken in any case.
					strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
						"FROM [WorksheetHeader_PurchaseOrder] " & _
						"WHERE [ID] = @ID"
					Using cnConnection As New SqlClient.SqlConnection(g_strConnectionString)
						cnConnection.Open()
						Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnConnection)
							' AddWithValue infers the SQL type from the Integer argument, so @ID
							' is sent as an int.
							cmdToExecute.Parameters.AddWithValue("@ID", intID)
							Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
								Using dtDataTable As New clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder
									daAdapter.Fill(dtDataTable)
									' An ID with no record leaves drFirstRow as Nothing rather
									' than throwing.
									If dtDataTable.Rows.Count > 0 Then
										drFirstRow = DirectCast(dtDataTable.Rows(0), clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder)
									End If
								End Using
							End Using
						End Using
						cnConnection.Close()
					End Using
				Catch Exp As System.Threading.ThreadAbortException
					Throw
				Catch ex As Exception
					Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataRow: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
				End Try

				' Callers must check for Nothing before using the row.
				Return drFirstRow
			End Function
		#End Region ' GetDataRow

		#Region " GetDataTable "
			''' <summary>Returns all rows from table WorksheetHeader_PurchaseOrder in a clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder object.</summary>
			Friend Shared Function GetDataTable() As clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder
				Dim dtDataTable As clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder
				Dim strSQL As String

				Try
					' Same column list as GetDataRow, with no filter, so every row of the table is
					' loaded into memory.
					strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
						"FROM [WorksheetHeader_PurchaseOrder]"
					Using cnConnection As New SqlClient.SqlConnection(g_strConnectionString)
						cnConnection.Open()
						Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnConnection)
							Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
								' The table is created outside any Using block because it is
								' handed to the caller, who then owns it.
								dtDataTable = New clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder
								' Fill adds one typed row per record. An empty table in the
								' database yields an empty table object, not Nothing.
								daAdapter.Fill(dtDataTable)
							End Using
						End Using
						cnConnection.Close()
					End Using
				Catch Exp As System.Threading.ThreadAbortException
					Throw
				Catch ex As Exception
					Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
				End Try

				' On success this always returns a table object. Any failure leaves by the Catch
				' before this line is reached.
				Return dtDataTable
			End Function
		#End Region ' GetDataTable

	#End Region ' Public Methods

End Class
