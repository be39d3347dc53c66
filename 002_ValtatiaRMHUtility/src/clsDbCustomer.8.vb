Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

#Region "Public Methods"

#Region "Single record - insert, update, get"

  ''' <summary>
  ''' Update a single record.
  ''' </summary>
  ''' <param name="drRow">clsDrCustomer containing underlying record to update.</param>
  ''' <remarks>
  ''' Properties not supported by this overload of Update can still be updated 
  ''' by calling the other Update method, with the name and value of the field 
  ''' to be updated, passed as parameters.
  ''' </remarks>
  Friend Shared Sub Update(ByVal drRow As clsDrCustomer)

    ' Any failure in here, including a failed connection open, comes back as an
    ' ApplicationException whose InnerException holds the original error.
    Try
      ' Define the SQL required to update the specified record in the underlying database table.
      Dim strSql As String = _
        "UPDATE [Customer] " & _
        "SET " & _
          "[AccountNumber] = @AccountNumber, " & _
          "[AccountTypeID] = @AccountTypeID, " & _
          "[Address2] = @Address2, " & _
          "[AssessFinanceCharges] = @AssessFinanceCharges, " & _
          "[Company] = @Company, " & _
          "[Country] = @Country, " & _
          "[CustomDate1] = @CustomDate1, " & _
          "[CustomDate2] = @CustomDate2, " & _
          "[CustomDate3] = @CustomDate3, " & _
          "[CustomDate4] = @CustomDate4, " & _
          "[CustomDate5] = @CustomDate5, " & _
          "[CustomNumber1] = @CustomNumber1, " & _
          "[CustomNumber2] = @CustomNumber2, " & _
          "[CustomNumber3] = @CustomNumber3, " & _
          "[CustomNumber4] = @CustomNumber4, " & _
          "[CustomNumber5] = @CustomNumber5, " & _
          "[CustomText1] = @CustomText1, " & _
          "[CustomText2] = @CustomText2, " & _
          "[CustomText3] = @CustomText3, " & _
          "[CustomText4] = @CustomText4, " & _
          "[CustomText5] = @CustomText5, " & _
          "[GlobalCustomer] = @GlobalCustomer, " & _
          "[HQID] = @HQID, " & _
          "[LastStartingDate] = @LastStartingDate, " & _
          "[LastClosingDate] = @LastClosingDate, " & _
          "[LastUpdated] = @LastUpdated, " & _
          "[LimitPurchase] = @LimitPurchase, " & _
          "[LastClosingBalance] = @LastClosingBalance, " & _
          "[PrimaryShipToID] = @PrimaryShipToID, " & _
          "[State] = @State, " & _
          "[StoreID] = @StoreID, " & _
          "[LayawayCustomer] = @LayawayCustomer, " & _
          "[Employee] = @Employee, " & _
          "[FirstName] = @FirstName, " & _
          "[LastName] = @LastName, " & _
          "[Address] = @Address, " & _
          "[City] = @City, " & _
          "[Zip] = @Zip, " & _
          "[AccountBalance] = @AccountBalance, " & _
          "[CreditLimit] = @CreditLimit, " & _
          "[TotalSales] = @TotalSales, " & _
          "[AccountOpened] = @AccountOpened, " & _
          "[LastVisit] = @LastVisit, " & _
          "[TotalVisits] = @TotalVisits, " & _
          "[TotalSavings] = @TotalSavings, " & _
          "[CurrentDiscount] = @CurrentDiscount, " & _
          "[PriceLevel] = @PriceLevel, " & _
          "[TaxExempt] = @TaxExempt, " & _
          "[Notes] = @Notes, " & _
          "[Title] = @Title, " & _
          "[EmailAddress] = @EmailAddress, " & _
          "[TaxNumber] = @TaxNumber, " & _
          "[PictureName] = @PictureName, " & _
          "[DefaultShippingServiceID] = @DefaultShippingServiceID, " & _
          "[PhoneNumber] = @PhoneNumber, " & _
          "[FaxNumber] = @FaxNumber, " & _
          "[CashierID] = @CashierID, " & _
          "[SalesRepID] = @SalesRepID, " & _
          "[Vouchers] = @Vouchers, " & _
          "[SyncGuid] = @SyncGuid, " & _
          "[EncryptedPassword] = @EncryptedPassword " & _
        "WHERE [ID] = @ID"

      ' Open a connection to the database in a Using block so connection is automatically disposed.
      Using cnDb As New SqlConnection(g_strConnectionString)
        cnDb.Open()

        ' Execute an update against the underlying database table.
        Using cmdUpdateCustomer As New SqlCommand(strSql, cnDb)
          ' Update the record. We use the Item indexer of the record, by field name, to get field values.
          cmdUpdateCustomer.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
          ' Each value is written exactly as the row's indexer returns it, so every column in the
          ' SET list is overwritten on each call. ID is only used in the WHERE clause and is never
          ' changed. Parameters are matched by name, so the order of these Add calls need not
          ' follow the SQL text.
          cmdUpdateCustomer.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow("AccountNumber")
          cmdUpdateCustomer.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = drRow("AccountTypeID")
          cmdUpdateCustomer.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow("Address2")
          cmdUpdateCustomer.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = drRow("AssessFinanceCharges")
          cmdUpdateCustomer.Parameters.Add("@Company", SqlDbType.NVarChar).Value = drRow("Company")
          cmdUpdateCustomer.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow("Country")
          ' A DateTime parameter only accepts values inside the SQL Server datetime range, so a
          ' value such as DateTime.MinValue fails when the command executes.
          cmdUpdateCustomer.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow("CustomDate1")
          cmdUpdateCustomer.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow("CustomDate2")
          cmdUpdateCustomer.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow("CustomDate3")
          cmdUpdateCustomer.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow("CustomDate4")
          cmdUpdateCustomer.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow("CustomDate5")
          cmdUpdateCustomer.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow("CustomNumber1")
          cmdUpdateCustomer.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow("CustomNumber2")
          cmdUpdateCustomer.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow("CustomNumber3")
          cmdUpdateCustomer.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow("CustomNumber4")
          cmdUpdateCustomer.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow("CustomNumber5")
          cmdUpdateCustomer.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow("CustomText1")
          cmdUpdateCustomer.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow("CustomText2")
          cmdUpdateCustomer.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow("CustomText3")
          cmdUpdateCustomer.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow("CustomText4")
          cmdUpdateCustomer.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow("CustomText5")
          cmdUpdateCustomer.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = drRow("GlobalCustomer")
          cmdUpdateCustomer.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow("HQID")
          cmdUpdateCustomer.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = drRow("LastStartingDate")
          cmdUpdateCustomer.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = drRow("LastClosingDate")
          cmdUpdateCustomer.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
          cmdUpdateCustomer.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = drRow("LimitPurchase")
          cmdUpdateCustomer.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = drRow("LastClosingBalance")
          cmdUpdateCustomer.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = drRow("PrimaryShipToID")
          cmdUpdateCustomer.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow("State")
          cmdUpdateCustomer.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
          cmdUpdateCustomer.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = drRow("LayawayCustomer")
          cmdUpdateCustomer.Parameters.Add("@Employee", SqlDbType.Bit).Value = drRow("Employee")
          cmdUpdateCustomer.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = drRow("FirstName")
          cmdUpdateCustomer.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = drRow("LastName")
          cmdUpdateCustomer.Parameters.Add("@Address", SqlDbType.NVarChar).Value = drRow("Address")
          cmdUpdateCustomer.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow("City")
          cmdUpdateCustomer.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow("Zip")
          cmdUpdateCustomer.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = drRow("AccountBalance")
          cmdUpdateCustomer.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = drRow("CreditLimit")
          cmdUpdateCustomer.Parameters.Add("@TotalSales", SqlDbType.Money).Value = drRow("TotalSales")
          cmdUpdateCustomer.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = drRow("AccountOpened")
          cmdUpdateCustomer.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = drRow("LastVisit")
          cmdUpdateCustomer.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = drRow("TotalVisits")
          cmdUpdateCustomer.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = drRow("TotalSavings")
          cmdUpdateCustomer.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = drRow("CurrentDiscount")
          ' The value must fit a smallint, which runs from -32768 to 32767.
          cmdUpdateCustomer.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
          cmdUpdateCustomer.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = drRow("TaxExempt")
          cmdUpdateCustomer.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow("Notes")
          cmdUpdateCustomer.Parameters.Add("@Title", SqlDbType.NVarChar).Value = drRow("Title")
          cmdUpdateCustomer.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow("EmailAddress")
          cmdUpdateCustomer.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow("TaxNumber")
          cmdUpdateCustomer.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = drRow("PictureName")
          cmdUpdateCustomer.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = drRow("DefaultShippingServiceID")
          cmdUpdateCustomer.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow("PhoneNumber")
          cmdUpdateCustomer.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow("FaxNumber")
          cmdUpdateCustomer.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
          cmdUpdateCustomer.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
          cmdUpdateCustomer.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
          cmdUpdateCustomer.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
          cmdUpdateCustomer.Parameters.Add("@EncryptedPassword", SqlDbType.NVarChar).Value = drRow("EncryptedPassword")

          ' Execute the update.
          cmdUpdateCustomer.ExecuteNonQuery()
        End Using

        ' Close the database connection (would occur automatically at end of Using block).
        cnDb.Close()
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      ' A ThreadAbortException is rethrown unchanged so the caller sees the abort itself, not an
      ' ApplicationException wrapping it.
      Throw
    Catch exSQL As Exception

      ' Pass an error message and the original exception to the constructor of ApplicationException. This
      '    passed-on exception is exposed in the InnerException property of the new ApplicationException.
      Throw New ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & exSQL.Message, exSQL)
    End Try

  End Sub

  ''' <summary>
  ''' Update multiple fields of a single, specified record in the Customer table.
  ''' </summary>
  ''' <param name="intID">Unique ID of the record to update.</param>
  ''' <param name="aspParams">List of SqlParameter objects which specify each field to update and its new value. Names of the Parameters must
  ''' have a prepended "@" character, and must match the name of the underlying database table field to be updated.</param>
  Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
    Dim strSql As String
    Dim astrCol As New List(Of String)

    ' An empty parameter list gives an empty SET clause, which the server rejects; that error
    ' comes back wrapped like any other.
    Try
      ' Step through the collection of Sql Parameters passed-in from the calling procedure, and build a list of
      ' SQL field-value pairs of the form [sFieldName1] = @sFieldName1.
      For Each asp As SqlParameter In aspParams
        ' This check is inside the Try block, so the exception thrown below reaches the caller
        ' wrapped again, with the "Error updating record" prefix and this message as the inner
        ' exception.
        If Not asp.ParameterName.StartsWith("@") Then
          ' The parameter name becomes the column name in the SQL text, so it must name an
          ' existing Customer column or the server rejects the statement. Only the values travel
          ' as parameters.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
        End If

        ' Strip the @ sign from the Parameter object name, and build a string with the format [sParameterName] = @sParameterName
        ' and add the string to the list of columns.
        astrCol.Add("[" & asp.ParameterName.TrimStart("@"c) & "] = " & asp.ParameterName)
      Next

      ' Build the full SQL string with all the field name - value pairs concatenated.
      strSql = _
        "UPDATE [Customer] " & _
        "SET " & String.Join(", ", astrCol.ToArray) & " " & _
        "WHERE [ID] = @ID"

      ' Open a connection to the database in a Using block so connection is automatically disposed.
      Using cnDb As New SqlConnection(g_strConnectionString)
        ' If no row has the given ID, the update changes nothing and no error is raised, because
        ' the count returned by ExecuteNonQuery is not checked.
        cnDb.Open()

        ' For example, a parameter named "@City" produces "[City] = @City". TrimStart removes
        ' every leading "@", so "@@City" would give "[City] = @@City", and the column and
        ' parameter names would no longer match. A passed parameter must not be named "@ID",
        ' because that name is already used for the key added below.
        Using cmdGetFieldName As New SqlCommand(strSql, cnDb)
          ' Add the ID parameter to the Command object along with the column-value pairs.
          cmdGetFieldName.Parameters.Add("@ID", SqlDbType.Int).Value = intID

          ' Note that Command.AddRange just adds a collection of ready-made SqlParameter objects to the
          '    Parameter collection of the Command object. Unlike the other overload of Command.Add, it does
          '    not need the parameter Name and DbType properties separately specified - these are just built-
          '    in to the passed-in SqlParameter objects and get added to the Parameter collection.
          cmdGetFieldName.Parameters.AddRange(aspParams)

          ' Execute the SQL statement against the SQL Server database.
          cmdGetFieldName.ExecuteNonQuery()
        End Using

        ' Close the database connection (would occur automatically at end of Using block).
        cnDb.Close()
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      ' A ThreadAbortException is rethrown unchanged so the caller sees the abort itself, not an
      ' ApplicationException wrapping it.
      Throw
    Catch exSQL As Exception

      ' Pass an error message and the original exception to the constructor of ApplicationException. This
      '    passed-on exception is exposed in the InnerException property of the new ApplicationException.
      Throw New ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & exSQL.Message, exSQL)
    End Try
  End Sub

#End Region

#End Region

End Class
