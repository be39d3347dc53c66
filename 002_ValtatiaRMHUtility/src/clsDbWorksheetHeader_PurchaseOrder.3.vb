' Inserts purchase-order header rows into the WorksheetHeader_PurchaseOrder table, always on a
' connection and transaction the caller supplies and never opens, commits or rolls back. Two
' overloads of Insert take one argument per column: one lets the database assign the key and
' returns it, the other writes a caller-given ID. InsertAutoKeys and InsertManualKeys do the same
' two jobs but read the values from a row object indexed by column name; the auto-key form writes
' the new key back into that row. Every method wraps failures in an ApplicationException, except
' thread aborts, which pass through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder

#Region "Methods"

#Region "Insert"

#Region "Insert"
    ''' <summary>
    ''' Adds one row without an ID and returns the key the database generated for it. Nullable
    ''' arguments and Nothing strings become SQL NULL. RequiredDate, OtherFees, MasterPOID and
    ''' SyncGuid are value types, so they are always written as real values. The caller owns the
    ''' connection, which must already be open, and the transaction; pass Nothing for the
    ''' transaction only when none is pending, because a SqlCommand on a connection with an open
    ''' transaction must be enlisted in it.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
       ByVal intWorksheetID As System.Nullable(Of Int32), _
       ByVal strPONumber As String, _
       ByVal dtDateCreated As System.Nullable(Of Date), _
       ByVal strTo As String, _
       ByVal strShipTo As String, _
       ByVal strRequisitioner As String, _
       ByVal strShipVia As String, _
       ByVal strFOBPoint As String, _
       ByVal strTerms As String, _
       ByVal dblTaxRate As System.Nullable(Of Double), _
       ByVal decShipping As System.Nullable(Of Decimal), _
       ByVal strFreight As String, _
       ByVal dtRequiredDate As Date, _
       ByVal strConfirmingTo As String, _
       ByVal strRemarks As String, _
       ByVal intSupplierID As System.Nullable(Of Int32), _
       ByVal intCurrencyID As System.Nullable(Of Int32), _
       ByVal dblExchangeRate As System.Nullable(Of Double), _
       ByVal decOtherFees As Decimal, _
       ByVal intMasterPOID As Int32, _
       ByVal guidSyncGuid As Guid _
       ) As Int32


        Try
            Dim strSQL As String
            ' The column list and the VALUES list must stay in the same order and length, because
            ' SQL pairs them by position. The parameters themselves are bound by name, so the
            ' order of the Add calls below does not matter.
            strSQL = "INSERT INTO [WorksheetHeader_PurchaseOrder] (" & _
              "[WorksheetID], " & _
              "[PONumber], " & _
              "[DateCreated], " & _
              "[To], " & _
              "[ShipTo], " & _
              "[Requisitioner], " & _
              "[ShipVia], " & _
              "[FOBPoint], " & _
              "[Terms], " & _
              "[TaxRate], " & _
              "[Shipping], " & _
              "[Freight], " & _
              "[RequiredDate], " & _
              "[ConfirmingTo], " & _
              "[Remarks], " & _
              "[SupplierID], " & _
              "[CurrencyID], " & _
              "[ExchangeRate], " & _
              "[OtherFees], " & _
              "[MasterPOID], " & _
              "[SyncGuid]" & _
              ") VALUES (" & _
              "@WorksheetID, " & _
              "@PONumber, " & _
              "@DateCreated, " & _
              "@To, " & _
              "@ShipTo, " & _
              "@Requisitioner, " & _
              "@ShipVia, " & _
              "@FOBPoint, " & _
              "@Terms, " & _
              "@TaxRate, " & _
              "@Shipping, " & _
              "@Freight, " & _
              "@RequiredDate, " & _
              "@ConfirmingTo, " & _
              "@Remarks, " & _
              "@SupplierID, " & _
              "@CurrencyID, " & _
              "@ExchangeRate, " & _
              "@OtherFees, " & _
              "@MasterPOID, " & _
              "@SyncGuid" & _
              ")"

            ' The command runs in the caller's transaction, so the row becomes permanent only if
            ' the caller commits it. The Using block disposes the command but leaves the
            ' connection open.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' For a Nullable, "Is Nothing" means it has no value. In that case the parameter
                ' gets DBNull.Value, since a parameter value of Nothing would not be sent as NULL.
                ' Otherwise the boxed inner value is stored, for example 42 for WorksheetID.
                If intWorksheetID Is Nothing Then
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                End If

                ' Only a Nothing string becomes NULL; an empty string is stored as an empty
                ' NVARCHAR. No size is given, so the parameter size is taken from the length of
                ' the value.
                If strPONumber Is Nothing Then
                    scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
                End If

                ' DateCreated may be NULL. A value that is present must still fall inside the SQL
                ' datetime range, or the execute step fails and the error is wrapped below.
                If dtDateCreated Is Nothing Then
                    scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                End If

                If strTo Is Nothing Then
                    scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
                End If

                If strShipTo Is Nothing Then
                    scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                End If

                If strRequisitioner Is Nothing Then
                    scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                End If

                If strShipVia Is Nothing Then
                    scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
                End If

                If strFOBPoint Is Nothing Then
                    scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                End If

                If strTerms Is Nothing Then
                    scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                End If

                ' TaxRate and ExchangeRate are sent as SQL float, which maps directly to Double. A
                ' missing rate is stored as NULL, not as 0.
                If dblTaxRate Is Nothing Then
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                End If

                ' Shipping is sent as SQL money. A missing amount is stored as NULL, while
                ' OtherFees below can never be NULL.
                If decShipping Is Nothing Then
                    scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                End If

                If strFreight Is Nothing Then
                    scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                End If

                ' RequiredDate is a plain Date, so there is no NULL path. An unset Date (January 1
                ' of year 1) is outside the SQL datetime range and makes ExecuteNonQuery fail.
                scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate

                If strConfirmingTo Is Nothing Then
                    scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
                End If

                If strRemarks Is Nothing Then
                    scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
                End If

                If intSupplierID Is Nothing Then
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                End If

                If intCurrencyID Is Nothing Then
                    scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                End If

                If dblExchangeRate Is Nothing Then
                    scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                End If

                ' Because OtherFees is a non-nullable Decimal, a caller that has no value sends 0
                ' rather than NULL.
                scCommand.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees

                scCommand.Parameters.Add("@MasterPOID", SqlDbType.Int).Value = intMasterPOID
                ' SyncGuid is always written as the given value. The code does not create a new
                ' one, so the caller decides whether each row gets a distinct value.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' The row count returned by ExecuteNonQuery is ignored. A constraint or type
                ' failure raises a SqlException, which the Catch below turns into an
                ' ApplicationException.
                scCommand.ExecuteNonQuery()
            End Using

            ' @@Identity returns the last identity value created in this connection's session.
            ' This query must therefore run on the same connection and transaction, right after
            ' the insert, with no other insert in between.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' @@Identity comes back as a numeric that CInt narrows to Int32. If no identity
                ' value exists, ExecuteScalar returns DBNull, CInt throws, and that error is
                ' wrapped like any other failure.
                Return CInt(scCommand.ExecuteScalar)
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown unchanged so that callers see the abort itself
            ' and not an ApplicationException wrapper.
            Throw
        Catch ex As Exception
            ' Any other failure, including a bad cast of the identity, becomes an
            ' ApplicationException. Its message is the method and table name followed by the
            ' original message, and the original exception is kept as InnerException.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Insert: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "Insert with Key"
    ''' <summary>
    ''' Overload that writes an explicit ID instead of reading one back, so it returns nothing.
    ''' Passing ID into an identity column works only if the database allows explicit identity
    ''' values for this session. A duplicate ID fails on the key constraint and is wrapped like any
    ''' other error.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
       ByVal intID As Int32, _
       ByVal intWorksheetID As System.Nullable(Of Int32), _
       ByVal strPONumber As String, _
       ByVal dtDateCreated As System.Nullable(Of Date), _
       ByVal strTo As String, _
       ByVal strShipTo As String, _
       ByVal strRequisitioner As String, _
       ByVal strShipVia As String, _
       ByVal strFOBPoint As String, _
       ByVal strTerms As String, _
       ByVal dblTaxRate As System.Nullable(Of Double), _
       ByVal decShipping As System.Nullable(Of Decimal), _
       ByVal strFreight As String, _
       ByVal dtRequiredDate As Date, _
       ByVal strConfirmingTo As String, _
       ByVal strRemarks As String, _
       ByVal intSupplierID As System.Nullable(Of Int32), _
       ByVal intCurrencyID As System.Nullable(Of Int32), _
       ByVal dblExchangeRate As System.Nullable(Of Double), _
       ByVal decOtherFees As Decimal, _
       ByVal intMasterPOID As Int32, _
       ByVal guidSyncGuid As Guid _
       )


        Try
            Dim strSQL As String
            ' Same statement as the auto-key overload with [ID] and @ID added at the front of each
            ' list; both lists must stay aligned by position.
            strSQL = "INSERT INTO [WorksheetHeader_PurchaseOrder] (" & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid]" & _
                ") VALUES (" & _
                "@ID, " & _
                "@WorksheetID, " & _
                "@PONumber, " & _
                "@DateCreated, " & _
                "@To, " & _
                "@ShipTo, " & _
                "@Requisitioner, " & _
                "@ShipVia, " & _
                "@FOBPoint, " & _
                "@Terms, " & _
                "@TaxRate, " & _
                "@Shipping, " & _
                "@Freight, " & _
                "@RequiredDate, " & _
                "@ConfirmingTo, " & _
                "@Remarks, " & _
                "@SupplierID, " & _
                "@CurrencyID, " & _
                "@ExchangeRate, " & _
                "@OtherFees, " & _
                "@MasterPOID, " & _
                "@SyncGuid" & _
                ")"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' ID is a non-nullable Int32 and is always sent as given, so 0 is inserted as the
                ' key 0.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                If intWorksheetID Is Nothing Then
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                End If

                If strPONumber Is Nothing Then
                    scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
                End If

                If dtDateCreated Is Nothing Then
                    scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                End If

                If strTo Is Nothing Then
                    scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
                End If

                If strShipTo Is Nothing Then
                    scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                End If

                If strRequisitioner Is Nothing Then
                    scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                End If

                If strShipVia Is Nothing Then
                    scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
                End If

                If strFOBPoint Is Nothing Then
                    scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                End If

                If strTerms Is Nothing Then
                    scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                End If

                If dblTaxRate Is Nothing Then
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                End If

                If decShipping Is Nothing Then
                    scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                End If

                If strFreight Is Nothing Then
                    scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                End If

                ' As in the auto-key overload, RequiredDate, OtherFees, MasterPOID and SyncGuid
                ' cannot be NULL here.
                scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate

                If strConfirmingTo Is Nothing Then
                    scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
                End If

                If strRemarks Is Nothing Then
                    scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
                End If

                If intSupplierID Is Nothing Then
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                End If

                If intCurrencyID Is Nothing Then
                    scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                End If

                If dblExchangeRate Is Nothing Then
                    scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                End If

                scCommand.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees

                scCommand.Parameters.Add("@MasterPOID", SqlDbType.Int).Value = intMasterPOID
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' The identity is not read back here, because the caller already knows the key it
                ' supplied.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown as is, so an abort is never wrapped.
            Throw
        Catch ex As Exception
            ' Failures are wrapped with the same message text as the auto-key overload, so the
            ' message alone does not tell which overload failed; the stack trace in InnerException
            ' does.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Insert: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region "InsertAutoKeys"

    ''' <summary>
    ''' Row-based form of the auto-key insert. It reads each column value from drRow by name and,
    ''' after the insert, stores the generated key in drRow("ID"). The row must expose every named
    ''' column, or the lookup fails and the error is wrapped below. There is no Nothing check, so a
    ''' NULL must already be present in the row as DBNull.Value.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
        ByVal drRow As clsDrWorksheetHeader_PurchaseOrder)


        Try
            Dim strSQL As String
            ' The column list matches the auto-key Insert overload. ID is left out so the database
            ' assigns it.
            strSQL = "INSERT INTO [WorksheetHeader_PurchaseOrder] (" & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid]" & _
                ") VALUES (" & _
                "@WorksheetID, " & _
                "@PONumber, " & _
                "@DateCreated, " & _
                "@To, " & _
                "@ShipTo, " & _
                "@Requisitioner, " & _
                "@ShipVia, " & _
                "@FOBPoint, " & _
                "@Terms, " & _
                "@TaxRate, " & _
                "@Shipping, " & _
                "@Freight, " & _
                "@RequiredDate, " & _
                "@ConfirmingTo, " & _
                "@Remarks, " & _
                "@SupplierID, " & _
                "@CurrencyID, " & _
                "@ExchangeRate, " & _
                "@OtherFees, " & _
                "@MasterPOID, " & _
                "@SyncGuid" & _
                ")"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' Each row value is passed as is, so a DBNull already in the row becomes SQL NULL.
                ' This also applies to RequiredDate, OtherFees, MasterPOID and SyncGuid, which the
                ' argument-based overloads always send as values.
                scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")
                scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = drRow("PONumber")
                scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = drRow("DateCreated")
                scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = drRow("To")
                scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
                scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
                scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = drRow("ShipVia")
                scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
                scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                ' The value's type is not checked here. If a row value cannot be converted to the
                ' declared SqlDbType, the failure appears at ExecuteNonQuery and is wrapped below.
                scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
                scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
                scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
                scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = drRow("ConfirmingTo")
                scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = drRow("Remarks")
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
                scCommand.Parameters.Add("@OtherFees", SqlDbType.Money).Value = drRow("OtherFees")
                scCommand.Parameters.Add("@MasterPOID", SqlDbType.Int).Value = drRow("MasterPOID")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                ' Executes the insert inside the caller's transaction. If it throws, the identity
                ' query below never runs and drRow("ID") keeps its earlier value.
                scCommand.ExecuteNonQuery()
            End Using

            ' Runs on the same connection and transaction as the insert, so @@Identity reflects
            ' the row just written.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The scalar is stored without the CInt used by the Insert function, so any
                ' conversion to the column's type is left to the row object.
                drRow("ID") = scCommand.ExecuteScalar
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Lets a thread abort pass through without wrapping.
            Throw
        Catch ex As Exception
            ' The message names InsertAutoKeys, which tells these failures apart from the
            ' argument-based overloads.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.InsertAutoKeys: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "InsertManualKeys"
    ''' <summary>
    ''' Row-based form of the keyed insert. It writes drRow("ID") together with every other column
    ''' and reads nothing back, so the row is not changed. A duplicate or missing ID fails at the
    ''' database and is wrapped below.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
        ByVal drRow As clsDrWorksheetHeader_PurchaseOrder)


        Try
            Dim strSQL As String
            ' The column list matches the keyed Insert overload, with [ID] first; the VALUES list
            ' must stay aligned with it.
            strSQL = "INSERT INTO [WorksheetHeader_PurchaseOrder] (" & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid]" & _
                ") VALUES (" & _
                "@ID, " & _
                "@WorksheetID, " & _
                "@PONumber, " & _
                "@DateCreated, " & _
                "@To, " & _
                "@ShipTo, " & _
                "@Requisitioner, " & _
                "@ShipVia, " & _
                "@FOBPoint, " & _
                "@Terms, " & _
                "@TaxRate, " & _
                "@Shipping, " & _
                "@Freight, " & _
                "@RequiredDate, " & _
                "@ConfirmingTo, " & _
                "@Remarks, " & _
                "@SupplierID, " & _
                "@CurrencyID, " & _
                "@ExchangeRate, " & _
                "@OtherFees, " & _
                "@MasterPOID, " & _
                "@SyncGuid" & _
                ")"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' The key is taken from the row as is, so a DBNull here attempts to insert a NULL
                ' ID.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")
                scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = drRow("PONumber")
                scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = drRow("DateCreated")
                scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = drRow("To")
                scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
                scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
                scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = drRow("ShipVia")
                scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
                scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
                scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
                ' RequiredDate comes from the row and may be DBNull here, unlike the
                ' argument-based overloads.
                scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
                scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = drRow("ConfirmingTo")
                scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = drRow("Remarks")
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
                scCommand.Parameters.Add("@OtherFees", SqlDbType.Money).Value = drRow("OtherFees")
                scCommand.Parameters.Add("@MasterPOID", SqlDbType.Int).Value = drRow("MasterPOID")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                ' Only the insert runs here; there is no identity query, because the caller
                ' supplied the key.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort propagates unchanged.
            Throw
        Catch ex As Exception
            ' Other failures are wrapped, with the original exception kept as InnerException.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Insert: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#End Region

#End Region

End Class
