Imports System.Data.SqlClient

''' <summary>
''' Data access for the headquarters [Order] table, with only the two members that
''' clsEDIFileImportingHelper calls: InsertOrder and Update by ID with a parameter list.
''' </summary>
Friend NotInheritable Class clsDbOrder

    ''' <summary>
    ''' Inserts one [Order] row on the caller's open connection and transaction (the caller commits or
    ''' rolls back) and returns its new ID (SELECT @@Identity on that connection).
    ''' </summary>
    Friend Shared Function InsertOrder(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intStoreID As Integer, ByVal blnClosed As Boolean, ByVal dtTime As DateTime, ByVal intType As Integer, ByVal strComment As String, ByVal intCustomerID As Integer, ByVal intShipToID As Integer, ByVal blnDepositOverride As Boolean, ByVal decDeposit As Decimal, ByVal decTax As Decimal, ByVal decTotal As Decimal, ByVal dtLastUpdated As DateTime, ByVal dtExpirationOrDueDate As DateTime, ByVal blnTaxable As Boolean, ByVal intSalesRepID As Integer, ByVal strReferenceNumber As String, ByVal decShippingChargeOnOrder As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer, ByVal intBatchNumber As Integer, ByVal guidSyncGuid As Guid) As Integer
        ' Both commands run inside this Try. Any failure is rethrown as an ApplicationException
        ' that names the method and the table and keeps the original exception as its inner
        ' exception. Committing or rolling back stays with the caller.
        Try
            ' The column list and the VALUES list must stay in the same order, and each
            ' placeholder needs a matching parameter below. Adding a column therefore takes three
            ' matching edits.
            Dim strSQL As String = "INSERT INTO [Order] ([StoreID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid]) VALUES (@StoreID, @Closed, @Time, @Type, @Comment, @CustomerID, @ShipToID, @DepositOverride, @Deposit, @Tax, @Total, @LastUpdated, @ExpirationOrDueDate, @Taxable, @SalesRepID, @ReferenceNumber, @ShippingChargeOnOrder, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, @SyncGuid)"
            ' The command is given the caller's transaction, because SqlClient refuses to run a
            ' command on a connection with a pending local transaction unless the command carries
            ' that transaction.
            Using sqlInsertCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With sqlInsertCommand.Parameters
                    ' The parameters are typed explicitly, with Money used for the decimal
                    ' amounts. Callers must pass real strings: a Nothing value leaves a parameter
                    ' unsent, SQL Server rejects it, and the failure ends in the Catch below.
                    .Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Add("@Closed", SqlDbType.Bit).Value = blnClosed
                    ' SqlDbType.DateTime starts in 1753. An earlier value such as
                    ' DateTime.MinValue cannot be sent and fails the insert, and the same holds
                    ' for every DateTime parameter here.
                    .Add("@Time", SqlDbType.DateTime).Value = dtTime
                    .Add("@Type", SqlDbType.Int).Value = intType
                    .Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    .Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    .Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                    .Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
                    .Add("@Deposit", SqlDbType.Money).Value = decDeposit
                    .Add("@Tax", SqlDbType.Money).Value = decTax
                    .Add("@Total", SqlDbType.Money).Value = decTotal
                    .Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    .Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
                    .Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                    .Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    .Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                    .Add("@ShippingChargeOnOrder", SqlDbType.Money).Value = decShippingChargeOnOrder
                    .Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
                    .Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
                    .Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
                    .Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
                    .Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    .Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                    .Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                    .Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
                    .Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
                    .Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
                    .Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    .Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                End With
                ' After the insert, the new row is only visible inside the caller's transaction
                ' until that transaction commits.
                sqlInsertCommand.ExecuteNonQuery()
            End Using
            ' @@Identity is kept per connection, so it is read on the insert's connection.
            Using sqlIdentCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' @@Identity comes back from ExecuteScalar as a decimal, which CInt narrows. An ID
                ' above Int32.MaxValue would throw OverflowException and be wrapped like any other
                ' failure.
                InsertOrder = CInt(sqlIdentCommand.ExecuteScalar)
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrder.InsertOrder: Error inserting record to table ""Order"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Updates only the columns named by the parameters ("@Total" sets [Total]) of the row with ID intID,
    ''' on the caller's open connection and transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' The SET clause is built from the parameter names themselves, so each parameter maps to
        ' the column of the same name.
        Dim lstrColumns As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                ' This throw happens inside the Try, so the Catch below wraps it a second time in
                ' the "Error updating record" message.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' "@Total" becomes "[Total] = @Total". TrimStart removes every leading @, so
                ' "@@Total" would give "[Total] = @@Total".
                lstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Parameters @Total and @Tax give "UPDATE [Order] SET [Total] = @Total, [Tax] = @Tax
            ' WHERE [ID] = @ID". With no parameters the SET list is empty, the statement fails,
            ' and the error is wrapped below. Callers must not pass @ID, because that name is
            ' added here as well.
            Dim strSQL As String = "UPDATE [Order] SET " & String.Join(", ", lstrColumns.ToArray) & " WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange adds the caller's own SqlParameter objects. A parameter can belong to
                ' only one collection, so the same instances cannot be added to another command
                ' afterwards.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrder.Update: Error updating record in table ""Order"": " & ex.Message, ex)
        End Try
    End Sub

End Class
