' Writes changes to a single WorksheetHeader_PurchaseOrder row, picked by its ID, through a set of
' Update overloads that differ only in where the values come from and who owns the connection.
' Each overload builds a parameterized UPDATE, binds the values, runs it with ExecuteNonQuery and
' wraps any failure other than a thread abort in an ApplicationException whose InnerException is
' the original error. The first group opens its own connection from the shared connection string
' and disposes it before returning. The second group runs on a connection the caller has already
' opened and leaves it open, so the update can share that connection with the caller's other
' commands. Values arrive either as separate arguments (with Nothing turned into DBNull), as a row
' object copied column by column, or as caller-built SqlParameters that name only the columns to
' change.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder

#Region "Database interaction -- Supports transactions"

    ' Functionality: Updates a <see cref="clsDrWorksheetHeader_PurchaseOrder"/> record in the database
    '   using the parameter values provided.
    ' Parameters: See corresponding INSERT method for parameter documentation
    Friend Overloads Shared Sub Update(ByVal intID As Integer,
                                       ByVal intWorksheetID As Integer?,
                                       ByVal strPONumber As String,
                                       ByVal dtDateCreated As Date?,
                                       ByVal strTo As String,
                                       ByVal strShipTo As String,
                                       ByVal strRequisitioner As String,
                                       ByVal strShipVia As String,
                                       ByVal strFOBPoint As String,
                                       ByVal strTerms As String,
                                       ByVal dblTaxRate As Double?,
                                       ByVal decShipping As Decimal?,
                                       ByVal strFreight As String,
                                       ByVal dtRequiredDate As Date,
                                       ByVal strConfirmingTo As String,
                                       ByVal strRemarks As String,
                                       ByVal intSupplierID As Integer?,
                                       ByVal intCurrencyID As Integer?,
                                       ByVal dblExchangeRate As Double?,
                                       ByVal decOtherFees As Decimal,
                                       ByVal intMasterPOID As Integer,
                                       ByVal guidSyncGuid As Guid)

        ' The SET list covers every column except ID, which only selects the row in WHERE. The
        ' same text is repeated in the row-based and connection-based overloads. Adding or
        ' renaming a column means changing each copy and its matching Parameters.Add line, because
        ' a placeholder with no bound parameter makes the server reject the whole statement.
        Dim strSQL As String = "UPDATE [WorksheetHeader_PurchaseOrder] SET " &
            "[WorksheetID] = @WorksheetID, " &
            "[PONumber] = @PONumber, " &
            "[DateCreated] = @DateCreated, " &
            "[To] = @To, " &
            "[ShipTo] = @ShipTo, " &
            "[Requisitioner] = @Requisitioner, " &
            "[ShipVia] = @ShipVia, " &
            "[FOBPoint] = @FOBPoint, " &
            "[Terms] = @Terms, " &
            "[TaxRate] = @TaxRate, " &
            "[Shipping] = @Shipping, " &
            "[Freight] = @Freight, " &
            "[RequiredDate] = @RequiredDate, " &
            "[ConfirmingTo] = @ConfirmingTo, " &
            "[Remarks] = @Remarks, " &
            "[SupplierID] = @SupplierID, " &
            "[CurrencyID] = @CurrencyID, " &
            "[ExchangeRate] = @ExchangeRate, " &
            "[OtherFees] = @OtherFees, " &
            "[MasterPOID] = @MasterPOID, " &
            "[SyncGuid] = @SyncGuid " &
            "WHERE [ID] = @ID"

        ' Opening, binding and executing all sit in one Try. As a result, connection, conversion
        ' and SQL errors all reach the caller in the same wrapped form.
        Try
            ' Each call gets its own connection. The Using block disposes it even when a later
            ' step throws, so a failed update leaves no connection open.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' ID is bound first and cannot be null. An ID that matches no row changes
                    ' nothing, and that is not reported, because the row count returned by
                    ' ExecuteNonQuery is never read.
                    scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID

                    ' Nothing is mapped to DBNull because ADO.NET treats a parameter whose Value
                    ' is Nothing as not supplied, and the server then fails the statement. DBNull
                    ' is what stores SQL NULL. The same pattern repeats for every optional field
                    ' below.
                    If intWorksheetID Is Nothing Then
                        scCommand.Parameters.Add("@WorksheetID", Data.SqlDbType.Int).Value = DBNull.Value
                    Else
                        ' A filled Integer? boxes to a plain Integer, so 42 is sent to the Int
                        ' parameter as 42.
                        scCommand.Parameters.Add("@WorksheetID", Data.SqlDbType.Int).Value = intWorksheetID
                    End If

                    ' Strings follow the same rule: Nothing becomes NULL, but an empty string is
                    ' stored as an empty string. NVarChar parameters declared without a size take
                    ' their size from the length of the value.
                    If strPONumber Is Nothing Then
                        scCommand.Parameters.Add("@PONumber", Data.SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@PONumber", Data.SqlDbType.NVarChar).Value = strPONumber
                    End If

                    ' A filled date is sent as SQL DateTime. A value below the lowest date that
                    ' type accepts fails on conversion and surfaces as the wrapped exception.
                    If dtDateCreated Is Nothing Then
                        scCommand.Parameters.Add("@DateCreated", Data.SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@DateCreated", Data.SqlDbType.DateTime).Value = dtDateCreated
                    End If

                    If strTo Is Nothing Then
                        scCommand.Parameters.Add("@To", Data.SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@To", Data.SqlDbType.NVarChar).Value = strTo
                    End If

                    If strShipTo Is Nothing Then
                        scCommand.Parameters.Add("@ShipTo", Data.SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ShipTo", Data.SqlDbType.NVarChar).Value = strShipTo
                    End If

                    If strRequisitioner Is Nothing Then
                        scCommand.Parameters.Add("@Requisitioner", Data.SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Requisitioner", Data.SqlDbType.NVarChar).Value = strRequisitioner
                    End If

                    If strShipVia Is Nothing Then
                        scCommand.Parameters.Add("@ShipVia", Data.SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ShipVia", Data.SqlDbType.NVarChar).Value = strShipVia
                    End If

                    If strFOBPoint Is Nothing Then
                        scCommand.Parameters.Add("@FOBPoint", Data.SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@FOBPoint", Data.SqlDbType.NVarChar).Value = strFOBPoint
                    End If

                    If strTerms Is Nothing Then
                        scCommand.Parameters.Add("@Terms", Data.SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Terms", Data.SqlDbType.NVarChar).Value = strTerms
                    End If

                    ' Float carries a Double without rounding, so a tax rate of 0.0825 is sent as
                    ' 0.0825.
                    If dblTaxRate Is Nothing Then
                        scCommand.Parameters.Add("@TaxRate", Data.SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@TaxRate", Data.SqlDbType.Float).Value = dblTaxRate
                    End If

                    ' Money keeps four decimal places, so digits beyond the fourth do not survive
                    ' the update.
                    If decShipping Is Nothing Then
                        scCommand.Parameters.Add("@Shipping", Data.SqlDbType.Money).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Shipping", Data.SqlDbType.Money).Value = decShipping
                    End If

                    If strFreight Is Nothing Then
                        scCommand.Parameters.Add("@Freight", Data.SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Freight", Data.SqlDbType.NVarChar).Value = strFreight
                    End If

                    ' RequiredDate is a plain Date, so this column is always overwritten with a
                    ' date and cannot be cleared through this overload. An unset Date lies below
                    ' the range SQL DateTime accepts, and the call then fails.
                    scCommand.Parameters.Add("@RequiredDate", Data.SqlDbType.DateTime).Value = dtRequiredDate

                    If strConfirmingTo Is Nothing Then
                        scCommand.Parameters.Add("@ConfirmingTo", Data.SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ConfirmingTo", Data.SqlDbType.NVarChar).Value = strConfirmingTo
                    End If

                    If strRemarks Is Nothing Then
                        scCommand.Parameters.Add("@Remarks", Data.SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Remarks", Data.SqlDbType.NVarChar).Value = strRemarks
                    End If

                    If intSupplierID Is Nothing Then
                        scCommand.Parameters.Add("@SupplierID", Data.SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@SupplierID", Data.SqlDbType.Int).Value = intSupplierID
                    End If

                    If intCurrencyID Is Nothing Then
                        scCommand.Parameters.Add("@CurrencyID", Data.SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CurrencyID", Data.SqlDbType.Int).Value = intCurrencyID
                    End If

                    If dblExchangeRate Is Nothing Then
                        scCommand.Parameters.Add("@ExchangeRate", Data.SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ExchangeRate", Data.SqlDbType.Float).Value = dblExchangeRate
                    End If

                    ' OtherFees, MasterPOID and SyncGuid are also non-nullable and always
                    ' overwrite the stored value. A caller who wants to keep the current value
                    ' must read it first and pass it back.
                    scCommand.Parameters.Add("@OtherFees", Data.SqlDbType.Money).Value = decOtherFees

                    scCommand.Parameters.Add("@MasterPOID", Data.SqlDbType.Int).Value = intMasterPOID

                    scCommand.Parameters.Add("@SyncGuid", Data.SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' The single statement runs with no transaction set on the command.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Closing here and disposing at End Using both release the connection. The Using
                ' block still covers the path where an earlier step throws.
                scConnection.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Do not wrap this type of exception
            Throw

        Catch ex As Exception
            ' The prefix names the class, method and table so the source is clear in logs. Callers
            ' who need the underlying SqlException details must read InnerException, because the
            ' outer type is always ApplicationException.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Update: Error updating record in table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)

        End Try
    End Sub

    ' Functionality: Updates a <see cref="clsDrWorksheetHeader_PurchaseOrder"/> record in the database
    '   using all of the field values contained in the provided data row object.
    ' Parameters: See corresponding INSERT method for parameter documentation
    Friend Overloads Shared Sub Update(ByVal drRow As clsDrWorksheetHeader_PurchaseOrder)

        ' Same column list as the argument-based overload, but every value, including the ID used
        ' in WHERE, is read from the row object.
        Dim strSQL As String = "UPDATE [WorksheetHeader_PurchaseOrder] SET " &
            "[WorksheetID] = @WorksheetID, " &
            "[PONumber] = @PONumber, " &
            "[DateCreated] = @DateCreated, " &
            "[To] = @To, " &
            "[ShipTo] = @ShipTo, " &
            "[Requisitioner] = @Requisitioner, " &
            "[ShipVia] = @ShipVia, " &
            "[FOBPoint] = @FOBPoint, " &
            "[Terms] = @Terms, " &
            "[TaxRate] = @TaxRate, " &
            "[Shipping] = @Shipping, " &
            "[Freight] = @Freight, " &
            "[RequiredDate] = @RequiredDate, " &
            "[ConfirmingTo] = @ConfirmingTo, " &
            "[Remarks] = @Remarks, " &
            "[SupplierID] = @SupplierID, " &
            "[CurrencyID] = @CurrencyID, " &
            "[ExchangeRate] = @ExchangeRate, " &
            "[OtherFees] = @OtherFees, " &
            "[MasterPOID] = @MasterPOID, " &
            "[SyncGuid] = @SyncGuid " &
            "WHERE [ID] = @ID"

        Try
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' Each value is taken from drRow by column name and bound exactly as returned,
                    ' with no step that turns Nothing into DBNull. The row object must therefore
                    ' return DBNull for empty columns, and its column names must match the ones
                    ' used here.
                    scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = drRow("ID")
                    ' The SqlDbType declared on each parameter controls conversion at execution
                    ' time. A row value that cannot be converted to that type fails the statement
                    ' and comes back wrapped like any other error.
                    scCommand.Parameters.Add("@WorksheetID", Data.SqlDbType.Int).Value = drRow("WorksheetID")
                    scCommand.Parameters.Add("@PONumber", Data.SqlDbType.NVarChar).Value = drRow("PONumber")
                    scCommand.Parameters.Add("@DateCreated", Data.SqlDbType.DateTime).Value = drRow("DateCreated")
                    scCommand.Parameters.Add("@To", Data.SqlDbType.NVarChar).Value = drRow("To")
                    scCommand.Parameters.Add("@ShipTo", Data.SqlDbType.NVarChar).Value = drRow("ShipTo")
                    scCommand.Parameters.Add("@Requisitioner", Data.SqlDbType.NVarChar).Value = drRow("Requisitioner")
                    scCommand.Parameters.Add("@ShipVia", Data.SqlDbType.NVarChar).Value = drRow("ShipVia")
                    scCommand.Parameters.Add("@FOBPoint", Data.SqlDbType.NVarChar).Value = drRow("FOBPoint")
                    scCommand.Parameters.Add("@Terms", Data.SqlDbType.NVarChar).Value = drRow("Terms")
                    scCommand.Parameters.Add("@TaxRate", Data.SqlDbType.Float).Value = drRow("TaxRate")
                    scCommand.Parameters.Add("@Shipping", Data.SqlDbType.Money).Value = drRow("Shipping")
                    scCommand.Parameters.Add("@Freight", Data.SqlDbType.NVarChar).Value = drRow("Freight")
                    ' Unlike the argument-based overload, RequiredDate, OtherFees, MasterPOID and
                    ' SyncGuid are written as NULL here if the row holds DBNull for them.
                    scCommand.Parameters.Add("@RequiredDate", Data.SqlDbType.DateTime).Value = drRow("RequiredDate")
                    scCommand.Parameters.Add("@ConfirmingTo", Data.SqlDbType.NVarChar).Value = drRow("ConfirmingTo")
                    scCommand.Parameters.Add("@Remarks", Data.SqlDbType.NVarChar).Value = drRow("Remarks")
                    scCommand.Parameters.Add("@SupplierID", Data.SqlDbType.Int).Value = drRow("SupplierID")
                    scCommand.Parameters.Add("@CurrencyID", Data.SqlDbType.Int).Value = drRow("CurrencyID")
                    scCommand.Parameters.Add("@ExchangeRate", Data.SqlDbType.Float).Value = drRow("ExchangeRate")
                    scCommand.Parameters.Add("@OtherFees", Data.SqlDbType.Money).Value = drRow("OtherFees")
                    scCommand.Parameters.Add("@MasterPOID", Data.SqlDbType.Int).Value = drRow("MasterPOID")
                    scCommand.Parameters.Add("@SyncGuid", Data.SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    ' As in the argument overload, the rows-affected count is ignored. A row whose
                    ' ID no longer exists in the table passes without error.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Do not wrap this type of exception
            Throw

        Catch ex As Exception
            ' Same wrapping as the other overloads, so callers can handle every Update failure the
            ' same way.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Update: Error updating record in table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)

        End Try
    End Sub

    ' Functionality: Updates a <see cref="clsDrWorksheetHeader_PurchaseOrder"/> record in the database
    '   using the field values specified by aspParams.
    ' Parameters: Params contains database field names and values to use for the update
    Friend Overloads Shared Sub Update(intID As Integer, ParamArray aspParams() As SqlClient.SqlParameter)

        ' strSQL is assigned only after every parameter name has passed the check, so nothing
        ' reaches the server when any name is malformed.
        Dim strSQL As String
        ' aSetParts collects one "[Column] = @Column" piece per parameter, in the order the caller
        ' passed them.
        Dim aSetParts As New List(Of String)

        ' The name check is inside this Try. Its ApplicationException is therefore caught below
        ' and wrapped again, and the final message carries both the Update prefix and the
        ' missing-'@' text.
        Try
            ' Each parameter name doubles as the column name, so only the named columns change and
            ' all others keep their stored values. For example, @Remarks and @Terms produce "SET
            ' [Remarks] = @Remarks, [Terms] = @Terms WHERE [ID] = @ID".
            For Each spParam As SqlParameter In aspParams
                ' The leading '@' is needed both as the SQL placeholder and as the marker that is
                ' stripped to get the column name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' TrimStart removes every leading '@', and the bracketed result must match an
                ' existing column name or the server rejects the statement.
                aSetParts.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters the SET list is empty and the text becomes "SET  WHERE [ID] =
            ' @ID". That is not valid SQL, so the server rejects it and the error comes back
            ' wrapped.
            strSQL = "UPDATE [WorksheetHeader_PurchaseOrder] SET " & String.Join(", ", aSetParts.ToArray) &
            " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The key is always bound by this method from intID. Callers pass only the
                    ' columns they want to change, each with its type and value already set,
                    ' including DBNull for NULL.
                    scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's own SqlParameter objects. A parameter already
                    ' held by another command's collection is rejected, so each call needs fresh
                    ' SqlParameter instances.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using

                ' The connection is released here on success. On failure, End Using still disposes
                ' it before the exception is wrapped.
                scConnection.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Do not wrap this type of exception
            Throw

        Catch ex As Exception
            ' Bad names, empty lists and server errors all arrive in this single wrapped form.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Update: Error updating record in table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region "Database interaction -- Requires existing connection (and possibly active transaction)"

    ' Functionality: Updates a <see cref="clsDrWorksheetHeader_PurchaseOrder"/> record in the database
    '   using the parameter values provided.
    ' Parameters: See corresponding INSERT method for parameter documentation
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection,
                                       ByVal intID As Integer,
                                       ByVal intWorksheetID As Integer?,
                                       ByVal strPONumber As String,
                                       ByVal dtDateCreated As Date?,
                                       ByVal strTo As String,
                                       ByVal strShipTo As String,
                                       ByVal strRequisitioner As String,
                                       ByVal strShipVia As String,
                                       ByVal strFOBPoint As String,
                                       ByVal strTerms As String,
                                       ByVal dblTaxRate As Double?,
                                       ByVal decShipping As Decimal?,
                                       ByVal strFreight As String,
                                       ByVal dtRequiredDate As Date,
                                       ByVal strConfirmingTo As String,
                                       ByVal strRemarks As String,
                                       ByVal intSupplierID As Integer?,
                                       ByVal intCurrencyID As Integer?,
                                       ByVal dblExchangeRate As Double?,
                                       ByVal decOtherFees As Decimal,
                                       ByVal intMasterPOID As Integer,
                                       ByVal guidSyncGuid As Guid)

        ' Same statement and bindings as the self-connecting argument overload. Here the caller
        ' opens, owns and closes the connection, so this update can run alongside the caller's
        ' other commands on it.
        Dim strSQL As String = "UPDATE [WorksheetHeader_PurchaseOrder] SET " &
            "[WorksheetID] = @WorksheetID, " &
            "[PONumber] = @PONumber, " &
            "[DateCreated] = @DateCreated, " &
            "[To] = @To, " &
            "[ShipTo] = @ShipTo, " &
            "[Requisitioner] = @Requisitioner, " &
            "[ShipVia] = @ShipVia, " &
            "[FOBPoint] = @FOBPoint, " &
            "[Terms] = @Terms, " &
            "[TaxRate] = @TaxRate, " &
            "[Shipping] = @Shipping, " &
            "[Freight] = @Freight, " &
            "[RequiredDate] = @RequiredDate, " &
            "[ConfirmingTo] = @ConfirmingTo, " &
            "[Remarks] = @Remarks, " &
            "[SupplierID] = @SupplierID, " &
            "[CurrencyID] = @CurrencyID, " &
            "[ExchangeRate] = @ExchangeRate, " &
            "[OtherFees] = @OtherFees, " &
            "[MasterPOID] = @MasterPOID, " &
            "[SyncGuid] = @SyncGuid " &
            "WHERE [ID] = @ID"

        ' The connection is neither opened nor closed in this method. It must already be open when
        ' passed in, and it is still open after the method returns or throws.
        Try
            ' Only the command is disposed when the block ends. The caller's connection remains
            ' usable for its next command.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID

                ' Same Nothing-to-DBNull mapping as the self-connecting overload. The two copies
                ' must be kept in step whenever a field changes.
                If intWorksheetID Is Nothing Then
                    scCommand.Parameters.Add("@WorksheetID", Data.SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@WorksheetID", Data.SqlDbType.Int).Value = intWorksheetID
                End If

                If strPONumber Is Nothing Then
                    scCommand.Parameters.Add("@PONumber", Data.SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@PONumber", Data.SqlDbType.NVarChar).Value = strPONumber
                End If

                If dtDateCreated Is Nothing Then
                    scCommand.Parameters.Add("@DateCreated", Data.SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DateCreated", Data.SqlDbType.DateTime).Value = dtDateCreated
                End If

                If strTo Is Nothing Then
                    scCommand.Parameters.Add("@To", Data.SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@To", Data.SqlDbType.NVarChar).Value = strTo
                End If

                If strShipTo Is Nothing Then
                    scCommand.Parameters.Add("@ShipTo", Data.SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ShipTo", Data.SqlDbType.NVarChar).Value = strShipTo
                End If

                If strRequisitioner Is Nothing Then
                    scCommand.Parameters.Add("@Requisitioner", Data.SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Requisitioner", Data.SqlDbType.NVarChar).Value = strRequisitioner
                End If

                If strShipVia Is Nothing Then
                    scCommand.Parameters.Add("@ShipVia", Data.SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ShipVia", Data.SqlDbType.NVarChar).Value = strShipVia
                End If

                If strFOBPoint Is Nothing Then
                    scCommand.Parameters.Add("@FOBPoint", Data.SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@FOBPoint", Data.SqlDbType.NVarChar).Value = strFOBPoint
                End If

                If strTerms Is Nothing Then
                    scCommand.Parameters.Add("@Terms", Data.SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Terms", Data.SqlDbType.NVarChar).Value = strTerms
                End If

                If dblTaxRate Is Nothing Then
                    scCommand.Parameters.Add("@TaxRate", Data.SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TaxRate", Data.SqlDbType.Float).Value = dblTaxRate
                End If

                If decShipping Is Nothing Then
                    scCommand.Parameters.Add("@Shipping", Data.SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Shipping", Data.SqlDbType.Money).Value = decShipping
                End If

                If strFreight Is Nothing Then
                    scCommand.Parameters.Add("@Freight", Data.SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Freight", Data.SqlDbType.NVarChar).Value = strFreight
                End If

                ' RequiredDate is always written with a date in this overload as well, never NULL.
                scCommand.Parameters.Add("@RequiredDate", Data.SqlDbType.DateTime).Value = dtRequiredDate

                If strConfirmingTo Is Nothing Then
                    scCommand.Parameters.Add("@ConfirmingTo", Data.SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ConfirmingTo", Data.SqlDbType.NVarChar).Value = strConfirmingTo
                End If

                If strRemarks Is Nothing Then
                    scCommand.Parameters.Add("@Remarks", Data.SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Remarks", Data.SqlDbType.NVarChar).Value = strRemarks
                End If

                If intSupplierID Is Nothing Then
                    scCommand.Parameters.Add("@SupplierID", Data.SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SupplierID", Data.SqlDbType.Int).Value = intSupplierID
                End If

                If intCurrencyID Is Nothing Then
                    scCommand.Parameters.Add("@CurrencyID", Data.SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CurrencyID", Data.SqlDbType.Int).Value = intCurrencyID
                End If

                If dblExchangeRate Is Nothing Then
                    scCommand.Parameters.Add("@ExchangeRate", Data.SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ExchangeRate", Data.SqlDbType.Float).Value = dblExchangeRate
                End If

                scCommand.Parameters.Add("@OtherFees", Data.SqlDbType.Money).Value = decOtherFees

                scCommand.Parameters.Add("@MasterPOID", Data.SqlDbType.Int).Value = intMasterPOID

                scCommand.Parameters.Add("@SyncGuid", Data.SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' Runs on the caller's connection. An ID matching no row again completes without
                ' any signal.
                scCommand.ExecuteNonQuery()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Do not wrap this type of exception
            Throw

        Catch ex As Exception
            ' Errors are wrapped the same way, and the connection is left open and in the caller's
            ' hands.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Update: Error updating record in table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)

        End Try
    End Sub

    ' Functionality: Updates a <see cref="clsDrWorksheetHeader_PurchaseOrder"/> record in the database
    '   using all of the field values contained in the provided data row object.
    ' Parameters: See corresponding INSERT method for parameter documentation
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection,
                                       ByVal drRow As clsDrWorksheetHeader_PurchaseOrder)

        ' Same column list again. Values come from the row object and run on the caller's open
        ' connection.
        Dim strSQL As String = "UPDATE [WorksheetHeader_PurchaseOrder] SET " &
            "[WorksheetID] = @WorksheetID, " &
            "[PONumber] = @PONumber, " &
            "[DateCreated] = @DateCreated, " &
            "[To] = @To, " &
            "[ShipTo] = @ShipTo, " &
            "[Requisitioner] = @Requisitioner, " &
            "[ShipVia] = @ShipVia, " &
            "[FOBPoint] = @FOBPoint, " &
            "[Terms] = @Terms, " &
            "[TaxRate] = @TaxRate, " &
            "[Shipping] = @Shipping, " &
            "[Freight] = @Freight, " &
            "[RequiredDate] = @RequiredDate, " &
            "[ConfirmingTo] = @ConfirmingTo, " &
            "[Remarks] = @Remarks, " &
            "[SupplierID] = @SupplierID, " &
            "[CurrencyID] = @CurrencyID, " &
            "[ExchangeRate] = @ExchangeRate, " &
            "[OtherFees] = @OtherFees, " &
            "[MasterPOID] = @MasterPOID, " &
            "[SyncGuid] = @SyncGuid " &
            "WHERE [ID] = @ID"

        Try
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Same row-to-parameter copy as the self-connecting row overload, so empty columns
                ' in the row must already be DBNull.
                scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@WorksheetID", Data.SqlDbType.Int).Value = drRow("WorksheetID")
                scCommand.Parameters.Add("@PONumber", Data.SqlDbType.NVarChar).Value = drRow("PONumber")
                scCommand.Parameters.Add("@DateCreated", Data.SqlDbType.DateTime).Value = drRow("DateCreated")
                scCommand.Parameters.Add("@To", Data.SqlDbType.NVarChar).Value = drRow("To")
                scCommand.Parameters.Add("@ShipTo", Data.SqlDbType.NVarChar).Value = drRow("ShipTo")
                scCommand.Parameters.Add("@Requisitioner", Data.SqlDbType.NVarChar).Value = drRow("Requisitioner")
                scCommand.Parameters.Add("@ShipVia", Data.SqlDbType.NVarChar).Value = drRow("ShipVia")
                scCommand.Parameters.Add("@FOBPoint", Data.SqlDbType.NVarChar).Value = drRow("FOBPoint")
                scCommand.Parameters.Add("@Terms", Data.SqlDbType.NVarChar).Value = drRow("Terms")
                scCommand.Parameters.Add("@TaxRate", Data.SqlDbType.Float).Value = drRow("TaxRate")
                scCommand.Parameters.Add("@Shipping", Data.SqlDbType.Money).Value = drRow("Shipping")
                scCommand.Parameters.Add("@Freight", Data.SqlDbType.NVarChar).Value = drRow("Freight")
                scCommand.Parameters.Add("@RequiredDate", Data.SqlDbType.DateTime).Value = drRow("RequiredDate")
                scCommand.Parameters.Add("@ConfirmingTo", Data.SqlDbType.NVarChar).Value = drRow("ConfirmingTo")
                scCommand.Parameters.Add("@Remarks", Data.SqlDbType.NVarChar).Value = drRow("Remarks")
                scCommand.Parameters.Add("@SupplierID", Data.SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@CurrencyID", Data.SqlDbType.Int).Value = drRow("CurrencyID")
                scCommand.Parameters.Add("@ExchangeRate", Data.SqlDbType.Float).Value = drRow("ExchangeRate")
                scCommand.Parameters.Add("@OtherFees", Data.SqlDbType.Money).Value = drRow("OtherFees")
                scCommand.Parameters.Add("@MasterPOID", Data.SqlDbType.Int).Value = drRow("MasterPOID")
                scCommand.Parameters.Add("@SyncGuid", Data.SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The command is disposed after execution, but the connection stays open for the
                ' caller.
                scCommand.ExecuteNonQuery()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Do not wrap this type of exception
            Throw

        Catch ex As Exception
            ' The caller's connection is not closed on this path either, so any cleanup after a
            ' failure belongs to the caller.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.Update: Error updating record in table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

End Class
