' Writes new rows into the WorksheetHeader_PurchaseOrder table through parameterized INSERT
' statements on a connection the caller supplies. There are two pairs of methods. The two Insert
' overloads take every column as an argument and turn a Nothing nullable or string into SQL NULL.
' InsertAutoKeys and InsertManualKeys copy the column values out of a row object. In each pair,
' one version lets the server generate the ID and reads it back with a follow-up SELECT @@Identity
' on the same connection, and the other sends an explicit ID. Every method turns failures other
' than thread aborts into an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder

#Region " Insert "

    '******************************************************************************
    '* Inserts a record and returns primary key of inserted record.
    '*****************************************************************************
    Friend Shared Function Insert(scConnection As SqlConnection, _
                             intWorksheetID As Integer?, _
                             strPONumber As String, _
                             dtDateCreated As Date?, _
                             strTo As String, _
                             strShipTo As String, _
                             strRequisitioner As String, _
                             strShipVia As String, _
                             strFOBPoint As String, _
                             strTerms As String, _
                             dblTaxRate As Double?, _
                             decShipping As Decimal?, _
                             strFreight As String, _
                             dtRequiredDate As Date, _
                             strConfirmingTo As String, _
                             strRemarks As String, _
                             intSupplierID As Integer?, _
                             intCurrencyID As Integer?, _
                             dblExchangeRate As Double?, _
                             decOtherFees As Decimal, _
                             intMasterPOID As Integer, _
                             guidSyncGuid As Guid) _
                             As Integer

        ' ID is left out of the column list, so the server assigns it. [To] must stay bracketed
        ' because TO is a reserved word in T-SQL. Each @name in VALUES must match one of the
        ' parameters added below; parameters bind by name, so the order they are added in does not
        ' matter.
        Const cstrSQLInsertStatement As String = "INSERT INTO [WorksheetHeader_PurchaseOrder] ([WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [OtherFees], [MasterPOID], [SyncGuid]) VALUES (@WorksheetID, @PONumber, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, @Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @CurrencyID, @ExchangeRate, @OtherFees, @MasterPOID, @SyncGuid)"

        ' Everything inside this block is covered by the wrapping Catch below: building the
        ' command, running the INSERT and reading back the key.
        Try

            ' The Using block disposes the INSERT command before the identity query runs. Both
            ' commands use the same open connection, which is what ties the @@Identity value to
            ' this insert.
            Using Cmd As New SqlCommand(cstrSQLInsertStatement, scConnection)

                ' For each nullable argument, Nothing is sent as DBNull.Value so the column is
                ' stored as NULL. Otherwise the boxed Integer is sent. For example, intWorksheetID
                ' = 12 stores 12, and an empty Integer? stores NULL.
                If intWorksheetID Is Nothing Then
                    Cmd.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                End If

                ' NVarChar parameters are added without a size, so SqlClient takes the length from
                ' the string it is given. Only a Nothing reference turns into NULL here.
                If strPONumber Is Nothing Then
                    Cmd.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
                End If

                ' DateCreated may be NULL. A value that is present must still fall inside the SQL
                ' DateTime range, which starts in 1753, or execution fails and surfaces as the
                ' wrapped exception.
                If dtDateCreated Is Nothing Then
                    Cmd.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                End If

                If strTo Is Nothing Then
                    Cmd.Parameters.Add("@To", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
                End If

                If strShipTo Is Nothing Then
                    Cmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                End If

                If strRequisitioner Is Nothing Then
                    Cmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                End If

                If strShipVia Is Nothing Then
                    Cmd.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
                End If

                If strFOBPoint Is Nothing Then
                    Cmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                End If

                If strTerms Is Nothing Then
                    Cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                End If

                ' SqlDbType.Float is SQL's 8-byte float, which matches Double directly, so the tax
                ' rate is sent without conversion.
                If dblTaxRate Is Nothing Then
                    Cmd.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                End If

                ' Shipping is a Decimal? sent as SQL money, and an absent value becomes NULL.
                If decShipping Is Nothing Then
                    Cmd.Parameters.Add("@Shipping", SqlDbType.Money).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                End If

                If strFreight Is Nothing Then
                    Cmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                End If

                ' RequiredDate is a plain Date and has no NULL path. A caller that leaves it at
                ' its default (year 1) gets a value below the DateTime range, and the insert fails
                ' with the wrapped exception.
                Cmd.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate

                If strConfirmingTo Is Nothing Then
                    Cmd.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
                End If

                If strRemarks Is Nothing Then
                    Cmd.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
                End If

                If intSupplierID Is Nothing Then
                    Cmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                End If

                If intCurrencyID Is Nothing Then
                    Cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                End If

                If dblExchangeRate Is Nothing Then
                    Cmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                End If

                ' OtherFees, MasterPOID and SyncGuid are non-nullable arguments, so they always
                ' carry a value. For example, decOtherFees = 0 stores 0 rather than NULL.
                Cmd.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
                Cmd.Parameters.Add("@MasterPOID", SqlDbType.Int).Value = intMasterPOID
                Cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' Runs the INSERT. The connection must already be open; this method neither opens
                ' nor closes it.
                Cmd.ExecuteNonQuery()

            End Using

            ' @@Identity returns the last identity value generated on this connection. It is read
            ' right after the INSERT, before anything else runs on scConnection, so that it
            ' reflects this insert.
            Using Cmd As New SqlCommand("SELECT @@Identity", scConnection)
                ' Assigning to the function name sets the return value. @@Identity comes back as a
                ' numeric value that CInt narrows to Integer; for example, 57 becomes 57. If no
                ' identity value is available, the conversion fails and is reported through the
                ' wrapping Catch.
                Insert = CInt(Cmd.ExecuteScalar())
            End Using

        Catch ex As Threading.ThreadAbortException

            ' Thread aborts are rethrown unchanged, with their stack trace, instead of being
            ' wrapped. This Catch has to stay ahead of the general Exception handler, because
            ' handlers are matched in order.
            Throw

        Catch ex As Exception

            ' Wraps any other failure, such as a closed connection, a constraint violation or an
            ' out-of-range date. The table name and the original message go into the text, and the
            ' original exception is kept as InnerException so callers can still inspect the SQL
            ' error.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Insert: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " + ex.Message, ex)

        End Try

    End Function


    '******************************************************************************
    '* Inserts a record, using the specified primary key.
    '*****************************************************************************
    Friend Shared Sub Insert(scConnection As SqlConnection, _
                             intID As Integer, _
                             intWorksheetID As Integer?, _
                             strPONumber As String, _
                             dtDateCreated As Date?, _
                             strTo As String, _
                             strShipTo As String, _
                             strRequisitioner As String, _
                             strShipVia As String, _
                             strFOBPoint As String, _
                             strTerms As String, _
                             dblTaxRate As Double?, _
                             decShipping As Decimal?, _
                             strFreight As String, _
                             dtRequiredDate As Date, _
                             strConfirmingTo As String, _
                             strRemarks As String, _
                             intSupplierID As Integer?, _
                             intCurrencyID As Integer?, _
                             dblExchangeRate As Double?, _
                             decOtherFees As Decimal, _
                             intMasterPOID As Integer, _
                             guidSyncGuid As Guid)

        ' Same statement as the overload above, but with ID added to the column list. The other
        ' methods read the generated ID through @@Identity, which makes ID an identity column, and
        ' SQL Server accepts an explicit value for it only while IDENTITY_INSERT is ON for this
        ' table in the session.
        Const cstrSQLInsertStatement As String = "INSERT INTO [WorksheetHeader_PurchaseOrder] ([ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [OtherFees], [MasterPOID], [SyncGuid]) VALUES (@ID, @WorksheetID, @PONumber, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, @Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @CurrencyID, @ExchangeRate, @OtherFees, @MasterPOID, @SyncGuid)"

        ' Failures are handled the same way as in the returning overload, but nothing is read
        ' back, because the caller already knows the key.
        Try

            ' One command on the caller's connection, disposed as soon as the INSERT finishes.
            Using Cmd As New SqlCommand(cstrSQLInsertStatement, scConnection)

                ' intID is a plain Integer, so it is always sent. If the value is already used as
                ' a key, the server rejects the row and the error comes back wrapped.
                Cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                ' From here on, the Nothing-to-DBNull mapping matches the returning overload
                ' column for column.
                If intWorksheetID Is Nothing Then
                    Cmd.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                End If

                If strPONumber Is Nothing Then
                    Cmd.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
                End If

                If dtDateCreated Is Nothing Then
                    Cmd.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                End If

                If strTo Is Nothing Then
                    Cmd.Parameters.Add("@To", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
                End If

                If strShipTo Is Nothing Then
                    Cmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                End If

                If strRequisitioner Is Nothing Then
                    Cmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                End If

                If strShipVia Is Nothing Then
                    Cmd.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
                End If

                If strFOBPoint Is Nothing Then
                    Cmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                End If

                If strTerms Is Nothing Then
                    Cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                End If

                ' Tax rate and exchange rate both travel as Float, matching their Double?
                ' arguments.
                If dblTaxRate Is Nothing Then
                    Cmd.Parameters.Add("@TaxRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                End If

                If decShipping Is Nothing Then
                    Cmd.Parameters.Add("@Shipping", SqlDbType.Money).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                End If

                If strFreight Is Nothing Then
                    Cmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                End If

                ' Again there is no NULL path for RequiredDate, and the same 1753 lower bound
                ' applies.
                Cmd.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate

                If strConfirmingTo Is Nothing Then
                    Cmd.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
                End If

                If strRemarks Is Nothing Then
                    Cmd.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
                End If

                If intSupplierID Is Nothing Then
                    Cmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                End If

                If intCurrencyID Is Nothing Then
                    Cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                End If

                If dblExchangeRate Is Nothing Then
                    Cmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    Cmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                End If

                ' The last three columns are always sent with the values the caller passed.
                Cmd.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
                Cmd.Parameters.Add("@MasterPOID", SqlDbType.Int).Value = intMasterPOID
                Cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' Only the INSERT runs. No identity query follows, so ID values assigned by the
                ' server are not involved.
                Cmd.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException

            ' Thread aborts pass through unwrapped, ahead of the general handler.
            Throw

        Catch ex As Exception

            ' Uses the same message text as the returning overload, so the two Insert overloads
            ' cannot be told apart from the message alone.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Insert: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " + ex.Message, ex)

        End Try

    End Sub


    '******************************************************************************
    '* Inserts a record, using autogenerated primary key.
    '*****************************************************************************
    Friend Shared Sub InsertAutoKeys(scConnection As SqlConnection, _
                                     drRow As clsDrWorksheetHeader_PurchaseOrder)

        ' Same column list as the returning Insert overload, with ID left for the server to
        ' generate. The values come from drRow instead of separate arguments.
        Const cstrSQLInsertStatement As String = "INSERT INTO [WorksheetHeader_PurchaseOrder] ([WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [OtherFees], [MasterPOID], [SyncGuid]) VALUES (@WorksheetID, @PONumber, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, @Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @CurrencyID, @ExchangeRate, @OtherFees, @MasterPOID, @SyncGuid)"

        ' Any failure here is wrapped with the InsertAutoKeys name in its message.
        Try

            ' The row's values go straight into the parameters, so the INSERT and the later key
            ' read-back both depend on this same connection.
            Using Cmd As New SqlCommand(cstrSQLInsertStatement, scConnection)

                ' Each parameter takes whatever drRow holds for that column, unchanged. Unlike the
                ' argument-list overloads, no Nothing check or DBNull substitution happens here.
                ' The SqlDbType on each line must stay compatible with the value the row stores.
                Cmd.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")
                Cmd.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = drRow("PONumber")
                Cmd.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = drRow("DateCreated")
                Cmd.Parameters.Add("@To", SqlDbType.NVarChar).Value = drRow("To")
                Cmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
                Cmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
                Cmd.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = drRow("ShipVia")
                Cmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
                Cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
                Cmd.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                Cmd.Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
                Cmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
                ' RequiredDate comes from the row, so the DateTime range rule applies to whatever
                ' value the row holds.
                Cmd.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
                Cmd.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = drRow("ConfirmingTo")
                Cmd.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = drRow("Remarks")
                Cmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                Cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                Cmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
                Cmd.Parameters.Add("@OtherFees", SqlDbType.Money).Value = drRow("OtherFees")
                Cmd.Parameters.Add("@MasterPOID", SqlDbType.Int).Value = drRow("MasterPOID")
                ' SyncGuid is sent as uniqueidentifier, so the row's value must be a Guid or
                ' convertible to one.
                Cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' Runs the INSERT on the caller's open connection.
                Cmd.ExecuteNonQuery()

            End Using

            ' Reads the generated key on the same connection, straight after the INSERT and before
            ' any other command, so the value belongs to this row.
            Using Cmd As New SqlCommand("SELECT @@Identity", scConnection)
                ' The new key is written back into the row's ID column so the caller's row matches
                ' the stored record. The raw scalar is assigned without the CInt used in the
                ' returning overload, so any conversion depends on how the row's ID column handles
                ' the value.
                drRow("ID") = Cmd.ExecuteScalar()
            End Using

        Catch ex As Threading.ThreadAbortException

            ' Thread aborts are rethrown as-is and not wrapped.
            Throw

        Catch ex As Exception

            ' Wraps the failure with the method name and table, and keeps the original exception
            ' as InnerException.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.InsertAutoKeys: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " + ex.Message, ex)

        End Try

    End Sub


    '******************************************************************************
    '* Inserts a record, using specified primary key.
    '*****************************************************************************
    Friend Shared Sub InsertManualKeys(scConnection As SqlConnection, _
                                       drRow As clsDrWorksheetHeader_PurchaseOrder)

        ' Same statement as the explicit-key Insert overload. The key comes from drRow("ID"), so
        ' the caller must fill in ID before calling, and the identity-column rule for explicit
        ' values applies here too.
        Const cstrSQLInsertStatement As String = "INSERT INTO [WorksheetHeader_PurchaseOrder] ([ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [OtherFees], [MasterPOID], [SyncGuid]) VALUES (@ID, @WorksheetID, @PONumber, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, @Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @CurrencyID, @ExchangeRate, @OtherFees, @MasterPOID, @SyncGuid)"

        ' Nothing is read back after the insert, because the row already holds its key.
        Try

            ' A single command; the row is not modified by this method.
            Using Cmd As New SqlCommand(cstrSQLInsertStatement, scConnection)

                ' The row's ID value is sent as-is as an Int. A duplicate of an existing key makes
                ' the server reject the insert.
                Cmd.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                ' The remaining columns are copied unchanged from the row, in the same way as in
                ' InsertAutoKeys.
                Cmd.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = drRow("WorksheetID")
                Cmd.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = drRow("PONumber")
                Cmd.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = drRow("DateCreated")
                Cmd.Parameters.Add("@To", SqlDbType.NVarChar).Value = drRow("To")
                Cmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
                Cmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
                Cmd.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = drRow("ShipVia")
                Cmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
                Cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow("Terms")
                Cmd.Parameters.Add("@TaxRate", SqlDbType.Float).Value = drRow("TaxRate")
                Cmd.Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
                Cmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
                Cmd.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
                Cmd.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = drRow("ConfirmingTo")
                Cmd.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = drRow("Remarks")
                Cmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                Cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                Cmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
                Cmd.Parameters.Add("@OtherFees", SqlDbType.Money).Value = drRow("OtherFees")
                Cmd.Parameters.Add("@MasterPOID", SqlDbType.Int).Value = drRow("MasterPOID")
                Cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' Runs the INSERT on the caller's open connection; nothing is returned or updated
                ' afterwards.
                Cmd.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException

            ' Thread aborts pass through without wrapping.
            Throw

        Catch ex As Exception

            ' Wraps the failure and keeps the inner exception. The message names Insert, so errors
            ' from this method read the same as those from the Insert overloads.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Insert: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " + ex.Message, ex)

        End Try

    End Sub

#End Region

End Class
