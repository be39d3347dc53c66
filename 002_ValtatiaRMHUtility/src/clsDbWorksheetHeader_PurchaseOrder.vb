' Writes one purchase-order worksheet header row to the WorksheetHeader_PurchaseOrder table
' through four routines that use the same column list and the same parameter types. Two routines
' take each column as a separate argument and turn Nothing into DBNull.Value. The other two read
' the same columns by name from a clsDrWorksheetHeader_PurchaseOrder row and pass the values
' through unchanged. In each pair, one routine lets the database assign ID and reads it back with
' SELECT @@Identity on the same connection, while the other supplies ID itself inside a SET
' IDENTITY_INSERT ON/OFF batch. Every routine opens and disposes its own connection from the
' shared g_strConnectionString. Every routine wraps any failure except ThreadAbortException in an
' ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder
    ''' <summary>
    ''' Inserts a header row from individual arguments and returns the ID the database assigned.
    ''' Nullable arguments and strings become SQL NULL when they are Nothing. RequiredDate,
    ''' OtherFees, MasterPOID and SyncGuid are value types, so they are always written as given. The
    ''' return value comes from a second query on the same open connection, so the insert and the
    ''' read-back must stay on one connection and in this order.
    ''' </summary>
    Friend Shared Function Insert(
            ByVal intWorksheetID As Integer?,
            ByVal strPONumber As String,
            ByVal dtDateCreated As DateTime?,
            ByVal strTo As String,
            ByVal strShipTo As String,
            ByVal strRequisitioner As String,
            ByVal strShipVia As String,
            ByVal strFOBPoint As String,
            ByVal strTerms As String,
            ByVal dblTaxRate As Double?,
            ByVal decShipping As Decimal?,
            ByVal strFreight As String,
            ByVal dtRequiredDate As DateTime,
            ByVal strConfirmingTo As String,
            ByVal strRemarks As String,
            ByVal intSupplierID As Integer?,
            ByVal intCurrencyID As Integer?,
            ByVal dblExchangeRate As Double?,
            ByVal decOtherFees As Decimal,
            ByVal intMasterPOID As Integer,
            ByVal guidSyncGuid As Guid) As Integer

        Dim strSQL As String             ' SQL string.
        Dim intID As Integer             ' Return value.

        ' ThreadAbortException is caught first because it also derives from Exception. Without
        ' this handler the general handler below would wrap it in an ApplicationException instead
        ' of letting it propagate as it is.
        Try
            ' Prepare SQL statement.
            strSQL = "INSERT INTO [WorksheetHeader_PurchaseOrder] " &
                    "([WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " &
                    "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [OtherFees], [MasterPOID], [SyncGuid]) " &
                    "VALUES (@WorksheetID, @PONumber, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, " &
                    "@Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @CurrencyID, @ExchangeRate, @OtherFees, @MasterPOID, @SyncGuid)"

            ' A new connection is opened for each call. The Using block disposes it even when an
            ' exception leaves the block, so a failed insert does not leave it open.
            Using cnLocal As New SqlConnection(g_strConnectionString)
                cnLocal.Open()

                ' Create a command object.
                Using cmLocal As New SqlCommand(strSQL, cnLocal)
                    ' Populate parameters.
                    If intWorksheetID Is Nothing Then
                        ' Each nullable argument is sent either as DBNull.Value or as its value.
                        ' For example, intWorksheetID = Nothing stores NULL in WorksheetID, while
                        ' intWorksheetID = 0 stores 0.
                        cmLocal.Parameters.Add("@WorksheetID", System.Data.SqlDbType.Int).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@WorksheetID", System.Data.SqlDbType.Int).Value =
                            intWorksheetID
                    End If

                    ' For strings only Nothing maps to NULL; an empty string is sent as an empty
                    ' NVarChar value. No size is given, so SqlClient sizes the parameter from the
                    ' string it receives.
                    If strPONumber Is Nothing Then
                        cmLocal.Parameters.Add("@PONumber", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@PONumber", System.Data.SqlDbType.NVarChar).Value =
                            strPONumber
                    End If

                    ' SqlDbType.DateTime accepts only the range of the SQL datetime type. A date
                    ' earlier than that range makes the command fail, and the failure ends in the
                    ' ApplicationException below.
                    If dtDateCreated Is Nothing Then
                        cmLocal.Parameters.Add("@DateCreated", System.Data.SqlDbType.DateTime).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@DateCreated", System.Data.SqlDbType.DateTime).Value =
                            dtDateCreated
                    End If

                    If strTo Is Nothing Then
                        cmLocal.Parameters.Add("@To", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@To", System.Data.SqlDbType.NVarChar).Value =
                            strTo
                    End If

                    If strShipTo Is Nothing Then
                        cmLocal.Parameters.Add("@ShipTo", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@ShipTo", System.Data.SqlDbType.NVarChar).Value =
                            strShipTo
                    End If

                    If strRequisitioner Is Nothing Then
                        cmLocal.Parameters.Add("@Requisitioner", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@Requisitioner", System.Data.SqlDbType.NVarChar).Value =
                            strRequisitioner
                    End If

                    If strShipVia Is Nothing Then
                        cmLocal.Parameters.Add("@ShipVia", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@ShipVia", System.Data.SqlDbType.NVarChar).Value =
                            strShipVia
                    End If

                    If strFOBPoint Is Nothing Then
                        cmLocal.Parameters.Add("@FOBPoint", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@FOBPoint", System.Data.SqlDbType.NVarChar).Value =
                            strFOBPoint
                    End If

                    If strTerms Is Nothing Then
                        cmLocal.Parameters.Add("@Terms", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@Terms", System.Data.SqlDbType.NVarChar).Value =
                            strTerms
                    End If

                    ' Double? values go out as SQL float, so the tax rate is stored with binary
                    ' floating-point precision rather than a fixed number of decimals.
                    If dblTaxRate Is Nothing Then
                        cmLocal.Parameters.Add("@TaxRate", System.Data.SqlDbType.Float).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@TaxRate", System.Data.SqlDbType.Float).Value =
                            dblTaxRate
                    End If

                    ' The money type holds four decimal places, so digits of decShipping past the
                    ' fourth are not kept.
                    If decShipping Is Nothing Then
                        cmLocal.Parameters.Add("@Shipping", System.Data.SqlDbType.Money).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@Shipping", System.Data.SqlDbType.Money).Value =
                            decShipping
                    End If

                    If strFreight Is Nothing Then
                        cmLocal.Parameters.Add("@Freight", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@Freight", System.Data.SqlDbType.NVarChar).Value =
                            strFreight
                    End If

                    ' RequiredDate is not nullable here, so it is always written. An unset
                    ' DateTime (its default value) lies before the earliest SQL datetime, so
                    ' passing one fails the insert rather than storing NULL.
                    cmLocal.Parameters.Add("@RequiredDate", System.Data.SqlDbType.DateTime).Value =
                        dtRequiredDate

                    If strConfirmingTo Is Nothing Then
                        cmLocal.Parameters.Add("@ConfirmingTo", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@ConfirmingTo", System.Data.SqlDbType.NVarChar).Value =
                            strConfirmingTo
                    End If

                    If strRemarks Is Nothing Then
                        cmLocal.Parameters.Add("@Remarks", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@Remarks", System.Data.SqlDbType.NVarChar).Value =
                            strRemarks
                    End If

                    If intSupplierID Is Nothing Then
                        cmLocal.Parameters.Add("@SupplierID", System.Data.SqlDbType.Int).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@SupplierID", System.Data.SqlDbType.Int).Value =
                            intSupplierID
                    End If

                    If intCurrencyID Is Nothing Then
                        cmLocal.Parameters.Add("@CurrencyID", System.Data.SqlDbType.Int).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@CurrencyID", System.Data.SqlDbType.Int).Value =
                            intCurrencyID
                    End If

                    If dblExchangeRate Is Nothing Then
                        cmLocal.Parameters.Add("@ExchangeRate", System.Data.SqlDbType.Float).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@ExchangeRate", System.Data.SqlDbType.Float).Value =
                            dblExchangeRate
                    End If

                    ' OtherFees, MasterPOID and SyncGuid have no NULL branch, so a caller with no
                    ' value must still pass one. For example, an OtherFees of 0 is stored as 0,
                    ' never as NULL.
                    cmLocal.Parameters.Add("@OtherFees", System.Data.SqlDbType.Money).Value =
                        decOtherFees

                    cmLocal.Parameters.Add("@MasterPOID", System.Data.SqlDbType.Int).Value =
                        intMasterPOID

                    ' The GUID is written exactly as passed; nothing in this routine generates
                    ' one.
                    cmLocal.Parameters.Add("@SyncGuid", System.Data.SqlDbType.UniqueIdentifier).Value =
                        guidSyncGuid

                    ' Insert record and get new ID.
                    cmLocal.ExecuteNonQuery()
                End Using

                ' @@Identity is kept per session, so this query has to run on cnLocal after the
                ' insert and before the connection closes. Run on a fresh connection, it would not
                ' see the row inserted above.
                Using cmLocal As New SqlCommand("SELECT @@Identity", cnLocal)
                    ' @@Identity comes back as a numeric value boxed in an Object, and CInt
                    ' converts it to Integer. If the insert had failed, ExecuteNonQuery would
                    ' already have thrown, so this line is not reached.
                    intID = CInt(cmLocal.ExecuteScalar)
                End Using

                ' Close the connection.
                cnLocal.Close()
            End Using

        Catch ex As ThreadAbortException
            ' Do nothing.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException and its message is appended. A
            ' caller therefore sees both this routine's name and the SQL Server error text, and
            ' can still inspect the SqlException itself.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Insert: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        ' Reached only when the Try block completed, because both handlers rethrow.
        Insert = intID
    End Function

    ''' <summary>
    ''' Overload of Insert that takes the ID as its first argument and writes it explicitly instead
    ''' of letting the identity column assign it. The two overloads differ in parameter count, so a
    ''' call resolves by whether an ID is passed. It returns nothing because the caller already
    ''' holds the key.
    ''' </summary>
    Friend Shared Sub Insert(
            ByVal intID As Integer,
            ByVal intWorksheetID As Integer?,
            ByVal strPONumber As String,
            ByVal dtDateCreated As DateTime?,
            ByVal strTo As String,
            ByVal strShipTo As String,
            ByVal strRequisitioner As String,
            ByVal strShipVia As String,
            ByVal strFOBPoint As String,
            ByVal strTerms As String,
            ByVal dblTaxRate As Double?,
            ByVal decShipping As Decimal?,
            ByVal strFreight As String,
            ByVal dtRequiredDate As DateTime,
            ByVal strConfirmingTo As String,
            ByVal strRemarks As String,
            ByVal intSupplierID As Integer?,
            ByVal intCurrencyID As Integer?,
            ByVal dblExchangeRate As Double?,
            ByVal decOtherFees As Decimal,
            ByVal intMasterPOID As Integer,
            ByVal guidSyncGuid As Guid)

        Dim strSQL As String             ' SQL string.

        Try
            ' Prepare SQL statement.
            strSQL = "INSERT INTO [WorksheetHeader_PurchaseOrder] " &
                    "([ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " &
                    "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [OtherFees], [MasterPOID], [SyncGuid]) " &
                    "VALUES (@ID, @WorksheetID, @PONumber, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, " &
                    "@Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @CurrencyID, @ExchangeRate, @OtherFees, @MasterPOID, @SyncGuid)"

            ' The command text wraps the INSERT in SET IDENTITY_INSERT ON and OFF within one
            ' batch, because SQL Server rejects an explicit identity value while the setting is
            ' off. SQL Server also allows the setting on for only one table per session at a time.
            ' If the given ID is above the current identity value, SQL Server moves the counter up
            ' to it: inserting ID 500 when the last assigned value was 120 makes the next
            ' automatic insert get 501.
            Using cnLocal As New SqlConnection(g_strConnectionString)
                cnLocal.Open()

                ' Create a command object.
                Using cmLocal As New SqlCommand("SET IDENTITY_INSERT [WorksheetHeader_PurchaseOrder] ON; " & strSQL & "; SET IDENTITY_INSERT [WorksheetHeader_PurchaseOrder] OFF", cnLocal)
                    ' Populate parameters.
                    cmLocal.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value =
                        intID

                    ' From here on the parameters match the first overload one for one, including
                    ' the Nothing-to-DBNull mapping and the value types that are always written.
                    If intWorksheetID Is Nothing Then
                        cmLocal.Parameters.Add("@WorksheetID", System.Data.SqlDbType.Int).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@WorksheetID", System.Data.SqlDbType.Int).Value =
                            intWorksheetID
                    End If

                    If strPONumber Is Nothing Then
                        cmLocal.Parameters.Add("@PONumber", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@PONumber", System.Data.SqlDbType.NVarChar).Value =
                            strPONumber
                    End If

                    If dtDateCreated Is Nothing Then
                        cmLocal.Parameters.Add("@DateCreated", System.Data.SqlDbType.DateTime).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@DateCreated", System.Data.SqlDbType.DateTime).Value =
                            dtDateCreated
                    End If

                    If strTo Is Nothing Then
                        cmLocal.Parameters.Add("@To", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@To", System.Data.SqlDbType.NVarChar).Value =
                            strTo
                    End If

                    If strShipTo Is Nothing Then
                        cmLocal.Parameters.Add("@ShipTo", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@ShipTo", System.Data.SqlDbType.NVarChar).Value =
                            strShipTo
                    End If

                    If strRequisitioner Is Nothing Then
                        cmLocal.Parameters.Add("@Requisitioner", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@Requisitioner", System.Data.SqlDbType.NVarChar).Value =
                            strRequisitioner
                    End If

                    If strShipVia Is Nothing Then
                        cmLocal.Parameters.Add("@ShipVia", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@ShipVia", System.Data.SqlDbType.NVarChar).Value =
                            strShipVia
                    End If

                    If strFOBPoint Is Nothing Then
                        cmLocal.Parameters.Add("@FOBPoint", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@FOBPoint", System.Data.SqlDbType.NVarChar).Value =
                            strFOBPoint
                    End If

                    If strTerms Is Nothing Then
                        cmLocal.Parameters.Add("@Terms", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@Terms", System.Data.SqlDbType.NVarChar).Value =
                            strTerms
                    End If

                    If dblTaxRate Is Nothing Then
                        cmLocal.Parameters.Add("@TaxRate", System.Data.SqlDbType.Float).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@TaxRate", System.Data.SqlDbType.Float).Value =
                            dblTaxRate
                    End If

                    If decShipping Is Nothing Then
                        cmLocal.Parameters.Add("@Shipping", System.Data.SqlDbType.Money).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@Shipping", System.Data.SqlDbType.Money).Value =
                            decShipping
                    End If

                    If strFreight Is Nothing Then
                        cmLocal.Parameters.Add("@Freight", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@Freight", System.Data.SqlDbType.NVarChar).Value =
                            strFreight
                    End If

                    cmLocal.Parameters.Add("@RequiredDate", System.Data.SqlDbType.DateTime).Value =
                        dtRequiredDate

                    If strConfirmingTo Is Nothing Then
                        cmLocal.Parameters.Add("@ConfirmingTo", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@ConfirmingTo", System.Data.SqlDbType.NVarChar).Value =
                            strConfirmingTo
                    End If

                    If strRemarks Is Nothing Then
                        cmLocal.Parameters.Add("@Remarks", System.Data.SqlDbType.NVarChar).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@Remarks", System.Data.SqlDbType.NVarChar).Value =
                            strRemarks
                    End If

                    If intSupplierID Is Nothing Then
                        cmLocal.Parameters.Add("@SupplierID", System.Data.SqlDbType.Int).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@SupplierID", System.Data.SqlDbType.Int).Value =
                            intSupplierID
                    End If

                    If intCurrencyID Is Nothing Then
                        cmLocal.Parameters.Add("@CurrencyID", System.Data.SqlDbType.Int).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@CurrencyID", System.Data.SqlDbType.Int).Value =
                            intCurrencyID
                    End If

                    If dblExchangeRate Is Nothing Then
                        cmLocal.Parameters.Add("@ExchangeRate", System.Data.SqlDbType.Float).Value =
                            DBNull.Value
                    Else
                        cmLocal.Parameters.Add("@ExchangeRate", System.Data.SqlDbType.Float).Value =
                            dblExchangeRate
                    End If

                    cmLocal.Parameters.Add("@OtherFees", System.Data.SqlDbType.Money).Value =
                        decOtherFees

                    cmLocal.Parameters.Add("@MasterPOID", System.Data.SqlDbType.Int).Value =
                        intMasterPOID

                    ' After this last parameter only the insert runs. No identity read-back
                    ' follows, because intID already is the key.
                    cmLocal.Parameters.Add("@SyncGuid", System.Data.SqlDbType.UniqueIdentifier).Value =
                        guidSyncGuid

                    ' Insert record.
                    cmLocal.ExecuteNonQuery()
                End Using

                ' Close the connection.
                cnLocal.Close()
            End Using

        Catch ex As ThreadAbortException
            ' Do nothing.
            Throw

        Catch ex As Exception
            ' Uses the same message prefix as the auto-key overload, so the message alone does not
            ' tell which Insert overload failed; the stack trace does.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Insert: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the columns held in drRow, lets the database assign ID, then writes the new ID back
    ''' into drRow("ID"), so the caller's row carries its key afterwards. Unlike Insert, this
    ''' routine changes its argument: on success the row's ID column is overwritten.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(
            ByVal drRow As clsDrWorksheetHeader_PurchaseOrder)

        Dim strSQL As String             ' SQL string.

        Try
            ' Prepare SQL statement.
            strSQL = "INSERT INTO [WorksheetHeader_PurchaseOrder] " &
                    "([WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " &
                    "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [OtherFees], [MasterPOID], [SyncGuid]) " &
                    "VALUES (@WorksheetID, @PONumber, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, " &
                    "@Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @CurrencyID, @ExchangeRate, @OtherFees, @MasterPOID, @SyncGuid)"

            Using cnLocal As New SqlConnection(g_strConnectionString)
                cnLocal.Open()

                ' Create a command object.
                Using cmLocal As New SqlCommand(strSQL, cnLocal)
                    ' Populate parameters.
                    cmLocal.Parameters.Add("@WorksheetID", System.Data.SqlDbType.Int).Value =
                        drRow("WorksheetID")

                    ' Row values are passed through as they are, with none of the
                    ' Nothing-to-DBNull mapping done in the scalar overloads. A missing value must
                    ' therefore already be held in the row as DBNull.Value. The SqlDbType on each
                    ' parameter decides how the stored object is converted.
                    cmLocal.Parameters.Add("@PONumber", System.Data.SqlDbType.NVarChar).Value =
                        drRow("PONumber")

                    cmLocal.Parameters.Add("@DateCreated", System.Data.SqlDbType.DateTime).Value =
                        drRow("DateCreated")

                    cmLocal.Parameters.Add("@To", System.Data.SqlDbType.NVarChar).Value =
                        drRow("To")

                    cmLocal.Parameters.Add("@ShipTo", System.Data.SqlDbType.NVarChar).Value =
                        drRow("ShipTo")

                    cmLocal.Parameters.Add("@Requisitioner", System.Data.SqlDbType.NVarChar).Value =
                        drRow("Requisitioner")

                    cmLocal.Parameters.Add("@ShipVia", System.Data.SqlDbType.NVarChar).Value =
                        drRow("ShipVia")

                    cmLocal.Parameters.Add("@FOBPoint", System.Data.SqlDbType.NVarChar).Value =
                        drRow("FOBPoint")

                    cmLocal.Parameters.Add("@Terms", System.Data.SqlDbType.NVarChar).Value =
                        drRow("Terms")

                    cmLocal.Parameters.Add("@TaxRate", System.Data.SqlDbType.Float).Value =
                        drRow("TaxRate")

                    cmLocal.Parameters.Add("@Shipping", System.Data.SqlDbType.Money).Value =
                        drRow("Shipping")

                    cmLocal.Parameters.Add("@Freight", System.Data.SqlDbType.NVarChar).Value =
                        drRow("Freight")

                    ' RequiredDate is taken from the row like every other column, so whatever the
                    ' row holds is sent. That includes DBNull, whereas the scalar Insert always
                    ' sends a date.
                    cmLocal.Parameters.Add("@RequiredDate", System.Data.SqlDbType.DateTime).Value =
                        drRow("RequiredDate")

                    cmLocal.Parameters.Add("@ConfirmingTo", System.Data.SqlDbType.NVarChar).Value =
                        drRow("ConfirmingTo")

                    cmLocal.Parameters.Add("@Remarks", System.Data.SqlDbType.NVarChar).Value =
                        drRow("Remarks")

                    cmLocal.Parameters.Add("@SupplierID", System.Data.SqlDbType.Int).Value =
                        drRow("SupplierID")

                    cmLocal.Parameters.Add("@CurrencyID", System.Data.SqlDbType.Int).Value =
                        drRow("CurrencyID")

                    cmLocal.Parameters.Add("@ExchangeRate", System.Data.SqlDbType.Float).Value =
                        drRow("ExchangeRate")

                    cmLocal.Parameters.Add("@OtherFees", System.Data.SqlDbType.Money).Value =
                        drRow("OtherFees")

                    cmLocal.Parameters.Add("@MasterPOID", System.Data.SqlDbType.Int).Value =
                        drRow("MasterPOID")

                    cmLocal.Parameters.Add("@SyncGuid", System.Data.SqlDbType.UniqueIdentifier).Value =
                        drRow("SyncGuid")

                    ' Insert record and get new ID.
                    cmLocal.ExecuteNonQuery()
                End Using

                ' Same session-scoped read-back as in Insert, run on the still-open cnLocal before
                ' it is closed.
                Using cmLocal As New SqlCommand("SELECT @@Identity", cnLocal)
                    ' The numeric result of ExecuteScalar is assigned without CInt, so converting
                    ' it to the ID column's type is left to drRow's indexer.
                    drRow("ID") = cmLocal.ExecuteScalar
                End Using

                ' Close the connection.
                cnLocal.Close()
            End Using

        Catch ex As ThreadAbortException
            ' Do nothing.
            Throw

        Catch ex As Exception
            ' If the insert succeeds but the read-back fails, the row is already in the table
            ' while drRow("ID") keeps its old value. In that case the caller sees only this
            ' exception.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.InsertAutoKeys: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts drRow with the ID it already holds, using the same IDENTITY_INSERT batch as the
    ''' explicit-ID Insert overload. The row must have its ID set before the call. drRow is only
    ''' read here, never changed.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(
            ByVal drRow As clsDrWorksheetHeader_PurchaseOrder)

        Dim strSQL As String             ' SQL string.

        Try
            ' Prepare SQL statement.
            strSQL = "INSERT INTO [WorksheetHeader_PurchaseOrder] " &
                    "([ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " &
                    "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [OtherFees], [MasterPOID], [SyncGuid]) " &
                    "VALUES (@ID, @WorksheetID, @PONumber, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, " &
                    "@Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @CurrencyID, @ExchangeRate, @OtherFees, @MasterPOID, @SyncGuid)"

            ' The INSERT runs between SET IDENTITY_INSERT ON and OFF in the same batch, so the
            ' setting is switched back off on this session before the connection is closed.
            Using cnLocal As New SqlConnection(g_strConnectionString)
                cnLocal.Open()

                ' Create a command object.
                Using cmLocal As New SqlCommand("SET IDENTITY_INSERT [WorksheetHeader_PurchaseOrder] ON; " & strSQL & "; SET IDENTITY_INSERT [WorksheetHeader_PurchaseOrder] OFF", cnLocal)
                    ' Populate parameters.
                    cmLocal.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value =
                        drRow("ID")

                    ' The ID parameter, added just above from drRow("ID"), is the value written to
                    ' the identity column. The remaining columns follow the same pass-through as
                    ' InsertAutoKeys, so DBNull values in the row are stored as NULL.
                    cmLocal.Parameters.Add("@WorksheetID", System.Data.SqlDbType.Int).Value =
                        drRow("WorksheetID")

                    cmLocal.Parameters.Add("@PONumber", System.Data.SqlDbType.NVarChar).Value =
                        drRow("PONumber")

                    cmLocal.Parameters.Add("@DateCreated", System.Data.SqlDbType.DateTime).Value =
                        drRow("DateCreated")

                    cmLocal.Parameters.Add("@To", System.Data.SqlDbType.NVarChar).Value =
                        drRow("To")

                    cmLocal.Parameters.Add("@ShipTo", System.Data.SqlDbType.NVarChar).Value =
                        drRow("ShipTo")

                    cmLocal.Parameters.Add("@Requisitioner", System.Data.SqlDbType.NVarChar).Value =
                        drRow("Requisitioner")

                    cmLocal.Parameters.Add("@ShipVia", System.Data.SqlDbType.NVarChar).Value =
                        drRow("ShipVia")

                    cmLocal.Parameters.Add("@FOBPoint", System.Data.SqlDbType.NVarChar).Value =
                        drRow("FOBPoint")

                    cmLocal.Parameters.Add("@Terms", System.Data.SqlDbType.NVarChar).Value =
                        drRow("Terms")

                    cmLocal.Parameters.Add("@TaxRate", System.Data.SqlDbType.Float).Value =
                        drRow("TaxRate")

                    cmLocal.Parameters.Add("@Shipping", System.Data.SqlDbType.Money).Value =
                        drRow("Shipping")

                    cmLocal.Parameters.Add("@Freight", System.Data.SqlDbType.NVarChar).Value =
                        drRow("Freight")

                    cmLocal.Parameters.Add("@RequiredDate", System.Data.SqlDbType.DateTime).Value =
                        drRow("RequiredDate")

                    cmLocal.Parameters.Add("@ConfirmingTo", System.Data.SqlDbType.NVarChar).Value =
                        drRow("ConfirmingTo")

                    cmLocal.Parameters.Add("@Remarks", System.Data.SqlDbType.NVarChar).Value =
                        drRow("Remarks")

                    cmLocal.Parameters.Add("@SupplierID", System.Data.SqlDbType.Int).Value =
                        drRow("SupplierID")

                    cmLocal.Parameters.Add("@CurrencyID", System.Data.SqlDbType.Int).Value =
                        drRow("CurrencyID")

                    cmLocal.Parameters.Add("@ExchangeRate", System.Data.SqlDbType.Float).Value =
                        drRow("ExchangeRate")

                    cmLocal.Parameters.Add("@OtherFees", System.Data.SqlDbType.Money).Value =
                        drRow("OtherFees")

                    cmLocal.Parameters.Add("@MasterPOID", System.Data.SqlDbType.Int).Value =
                        drRow("MasterPOID")

                    cmLocal.Parameters.Add("@SyncGuid", System.Data.SqlDbType.UniqueIdentifier).Value =
                        drRow("SyncGuid")

                    ' Insert record.
                    cmLocal.ExecuteNonQuery()
                End Using

                ' Close the connection.
                cnLocal.Close()
            End Using

        Catch ex As ThreadAbortException
            ' Do nothing.
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Insert: Error inserting record to table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

End Class
