' Writes changes to a single row of the Supplier table, found by its ID, through parameterized
' UPDATE statements run on a connection the caller supplies. The five Update overloads come in
' three kinds: two copy every listed column from a clsDrSupplier row, one takes each column as a
' separate argument, and two set only the columns named by caller-built SqlParameter objects.
' Apart from the argument form, which always needs a transaction, each kind comes with and without
' a SqlTransaction. Every overload creates and disposes its own SqlCommand and runs
' ExecuteNonQuery without checking the affected-row count, so an ID that matches no row changes
' nothing and raises no error. Any failure other than a thread abort is rethrown as an
' ApplicationException that names the method and table and keeps the original error as its inner
' exception.
Partial Friend NotInheritable Class clsDbSupplier

#Region "Update"

  ''' <summary>
  ''' Full-row update outside any transaction. Each value is read from drRow.Item by column name and
  ''' assigned unchanged, so the row must expose all 37 names used below, and whatever it holds
  ''' there, including DBNull, becomes the value written. The connection must already be open,
  ''' because ExecuteNonQuery does not open it.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal drRow As clsDrSupplier)
    ' The Try covers building the SQL, binding the parameters and executing it, so a bad column
    ' name in drRow fails the same way a database error does.
    Try
      'Define the update statement SQL
      Dim strSQL As String = _
       "UPDATE [Supplier] SET" & _
       " [Country] = @Country," & _
    " [HQID] = @HQID," & _
    " [LastUpdated] = @LastUpdated," & _
    " [State] = @State," & _
    " [SupplierName] = @SupplierName," & _
    " [ContactName] = @ContactName," & _
    " [Address1] = @Address1," & _
    " [Address2] = @Address2," & _
    " [City] = @City," & _
    " [Zip] = @Zip," & _
    " [EmailAddress] = @EmailAddress," & _
    " [WebPageAddress] = @WebPageAddress," & _
    " [Code] = @Code," & _
    " [AccountNumber] = @AccountNumber," & _
    " [TaxNumber] = @TaxNumber," & _
    " [CurrencyID] = @CurrencyID," & _
    " [PhoneNumber] = @PhoneNumber," & _
    " [FaxNumber] = @FaxNumber," & _
    " [CustomText1] = @CustomText1," & _
    " [CustomText2] = @CustomText2," & _
    " [CustomText3] = @CustomText3," & _
    " [CustomText4] = @CustomText4," & _
    " [CustomText5] = @CustomText5," & _
    " [CustomNumber1] = @CustomNumber1," & _
    " [CustomNumber2] = @CustomNumber2," & _
    " [CustomNumber3] = @CustomNumber3," & _
    " [CustomNumber4] = @CustomNumber4," & _
    " [CustomNumber5] = @CustomNumber5," & _
    " [CustomDate1] = @CustomDate1," & _
    " [CustomDate2] = @CustomDate2," & _
    " [CustomDate3] = @CustomDate3," & _
    " [CustomDate4] = @CustomDate4," & _
    " [CustomDate5] = @CustomDate5," & _
    " [Notes] = @Notes," & _
    " [Terms] = @Terms," & _
    " [SyncGuid] = @SyncGuid" & _
 " WHERE" & _
       " [ID] = @ID"
      ' Create objects
      Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
        ' Load parameters
        cmd.Parameters.Add("@ID", SqlDbType.Int).Value = drRow.Item("ID")
        ' SqlClient binds parameters by name, not by position. @ID can therefore be added first
        ' even though it appears last, in the WHERE clause, and the order of these lines need not
        ' follow the SET list.
        cmd.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow.Item("Country")
        cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow.Item("HQID")
        ' LastUpdated is copied from the row and is not stamped by the statement, so the caller
        ' must set it on drRow before calling if it should change.
        cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow.Item("LastUpdated")
        cmd.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow.Item("State")
        cmd.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = drRow.Item("SupplierName")
        cmd.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = drRow.Item("ContactName")
        cmd.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = drRow.Item("Address1")
        cmd.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow.Item("Address2")
        cmd.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow.Item("City")
        cmd.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow.Item("Zip")
        cmd.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow.Item("EmailAddress")
        cmd.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = drRow.Item("WebPageAddress")
        cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = drRow.Item("Code")
        cmd.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow.Item("AccountNumber")
        cmd.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow.Item("TaxNumber")
        cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow.Item("CurrencyID")
        cmd.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow.Item("PhoneNumber")
        cmd.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow.Item("FaxNumber")
        cmd.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow.Item("CustomText1")
        cmd.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow.Item("CustomText2")
        cmd.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow.Item("CustomText3")
        cmd.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow.Item("CustomText4")
        cmd.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow.Item("CustomText5")
        ' SqlDbType.Float is the SQL Server float type, which matches a .NET Double, so
        ' CustomNumber values keep full double precision.
        cmd.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow.Item("CustomNumber1")
        cmd.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow.Item("CustomNumber2")
        cmd.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow.Item("CustomNumber3")
        cmd.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow.Item("CustomNumber4")
        cmd.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow.Item("CustomNumber5")
        ' The CustomDate values go through with no null check. An empty date must already be
        ' DBNull in the row, unlike the argument overload, which converts an empty Date? itself.
        cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow.Item("CustomDate1")
        cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow.Item("CustomDate2")
        cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow.Item("CustomDate3")
        cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow.Item("CustomDate4")
        cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow.Item("CustomDate5")
        cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow.Item("Notes")
        cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow.Item("Terms")
        ' SyncGuid is overwritten on every full update along with all the other columns. A caller
        ' that wants to keep the stored value must put it back into the row first.
        cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow.Item("SyncGuid")
        ' Execute command
        cmd.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      ' This handler must stay above the general Exception handler, because Catch clauses are
      ' tested in order. A bare Throw keeps the abort's original stack and keeps it from being
      ' wrapped below.
      Throw
    Catch ex As Exception
      ' Callers get an ApplicationException, not the underlying SqlException or other error. Code
      ' that needs the server error number has to read InnerException.
      Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Partial update outside a transaction. Each column written is named by a parameter's own name,
  ''' so a caller sets only the columns it passes, and every column not passed keeps its stored
  ''' value.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32, ParamArray aspParams() As SqlClient.SqlParameter)
    Dim strSQL As String
    Dim astrAssignments As New List(Of String)

    Try
      'Build an SQL command string
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' The parameter name serves both as the SQL placeholder and as the source of the column
        ' name, so it must carry the @ prefix. A missing prefix stops the call before any SQL is
        ' built.
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The column name is the parameter name with its leading @ characters trimmed, inside
        ' brackets. For example "@City" yields "[City] = @City".
        astrAssignments.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      ' With "@City" and "@Zip" passed, the result is "UPDATE [Supplier] SET [City] = @City, [Zip]
      ' = @Zip WHERE [ID] = @ID". With no parameters the SET list is empty, the server rejects the
      ' statement, and the error comes back wrapped below.
      strSQL = "UPDATE [Supplier] SET " & String.Join(", ", astrAssignments.ToArray) & " WHERE [ID] = @ID"
      'Create objects
      Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
        ' Load parameters
        cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's own SqlParameter objects are attached to this command, not copies of them.
        ' SqlClient lets a parameter belong to only one collection at a time, so callers should
        ' build fresh parameters for each call. A caller parameter named @ID would also clash with
        ' the key bound just above.
        cmd.Parameters.AddRange(aspParams)
        ' Execute command
        cmd.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Argument-based full update, always run inside the given transaction. intID comes fifth,
  ''' between strState and strSupplierName, so positional callers must keep that order. Only the
  ''' five CustomDate arguments are nullable; every Int32, Double, Date and Guid argument always
  ''' writes a concrete value.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
                           ByVal strCountry As String, _
                           ByVal intHQID As Int32, _
                           ByVal dtLastUpdated As Date, _
                           ByVal strState As String, _
                           ByVal intID As Int32, _
                           ByVal strSupplierName As String, _
                           ByVal strContactName As String, _
                           ByVal strAddress1 As String, _
                           ByVal strAddress2 As String, _
                           ByVal strCity As String, _
                           ByVal strZip As String, _
                           ByVal strEmailAddress As String, _
                           ByVal strWebPageAddress As String, _
                           ByVal strCode As String, _
                           ByVal strAccountNumber As String, _
                           ByVal strTaxNumber As String, _
                           ByVal intCurrencyID As Int32, _
                           ByVal strPhoneNumber As String, _
                           ByVal strFaxNumber As String, _
                           ByVal strCustomText1 As String, _
                           ByVal strCustomText2 As String, _
                           ByVal strCustomText3 As String, _
                           ByVal strCustomText4 As String, _
                           ByVal strCustomText5 As String, _
                           ByVal dblCustomNumber1 As Double, _
                           ByVal dblCustomNumber2 As Double, _
                           ByVal dblCustomNumber3 As Double, _
                           ByVal dblCustomNumber4 As Double, _
                           ByVal dblCustomNumber5 As Double, _
                           ByVal dtCustomDate1 As Date?, _
                           ByVal dtCustomDate2 As Date?, _
                           ByVal dtCustomDate3 As Date?, _
                           ByVal dtCustomDate4 As Date?, _
                           ByVal dtCustomDate5 As Date?, _
                           ByVal strNotes As String, _
                           ByVal strTerms As String, _
                           ByVal guidSyncGuid As Guid)
    ' The SET list is the same 37 columns as the row-based overloads, so a column added to the
    ' table must be added to all three full-update statements.
    Try
      'Define the update statement SQL
      Dim strSQL As String = _
       "UPDATE [Supplier] SET" & _
       " [Country] = @Country," & _
    " [HQID] = @HQID," & _
    " [LastUpdated] = @LastUpdated," & _
    " [State] = @State," & _
    " [SupplierName] = @SupplierName," & _
    " [ContactName] = @ContactName," & _
    " [Address1] = @Address1," & _
    " [Address2] = @Address2," & _
    " [City] = @City," & _
    " [Zip] = @Zip," & _
    " [EmailAddress] = @EmailAddress," & _
    " [WebPageAddress] = @WebPageAddress," & _
    " [Code] = @Code," & _
    " [AccountNumber] = @AccountNumber," & _
    " [TaxNumber] = @TaxNumber," & _
    " [CurrencyID] = @CurrencyID," & _
    " [PhoneNumber] = @PhoneNumber," & _
    " [FaxNumber] = @FaxNumber," & _
    " [CustomText1] = @CustomText1," & _
    " [CustomText2] = @CustomText2," & _
    " [CustomText3] = @CustomText3," & _
    " [CustomText4] = @CustomText4," & _
    " [CustomText5] = @CustomText5," & _
    " [CustomNumber1] = @CustomNumber1," & _
    " [CustomNumber2] = @CustomNumber2," & _
    " [CustomNumber3] = @CustomNumber3," & _
    " [CustomNumber4] = @CustomNumber4," & _
    " [CustomNumber5] = @CustomNumber5," & _
    " [CustomDate1] = @CustomDate1," & _
    " [CustomDate2] = @CustomDate2," & _
    " [CustomDate3] = @CustomDate3," & _
    " [CustomDate4] = @CustomDate4," & _
    " [CustomDate5] = @CustomDate5," & _
    " [Notes] = @Notes," & _
    " [Terms] = @Terms," & _
    " [SyncGuid] = @SyncGuid" & _
 " WHERE" & _
       " [ID] = @ID"
      ' Create objects
      Using cmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        ' Load parameters
        cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmd.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
        cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        ' dtLastUpdated is a non-nullable Date, so this overload cannot clear LastUpdated to NULL.
        cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        cmd.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
        cmd.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = strSupplierName
        cmd.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = strContactName
        cmd.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = strAddress1
        cmd.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
        cmd.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
        cmd.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
        cmd.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
        cmd.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = strWebPageAddress
        cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
        cmd.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
        cmd.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
        cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
        cmd.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
        cmd.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
        cmd.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
        cmd.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
        cmd.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
        cmd.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
        cmd.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
        ' The Double arguments map straight to SQL float. A value of 0 is stored as 0, not NULL,
        ' because these arguments cannot be empty.
        cmd.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
        cmd.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
        cmd.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
        cmd.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
        cmd.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
        ' An empty Date? is sent as DBNull.Value so the column becomes NULL. A Date? that holds a
        ' value is written as that date. The same choice is repeated for each of the five custom
        ' dates.
        If dtCustomDate1.HasValue = False Then
          cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
        End If
        If dtCustomDate2.HasValue = False Then
          cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
        End If
        If dtCustomDate3.HasValue = False Then
          cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
        End If
        If dtCustomDate4.HasValue = False Then
          cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
        End If
        If dtCustomDate5.HasValue = False Then
          cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
        End If
        cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
        cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
        ' guidSyncGuid is a non-nullable Guid, so an unset argument writes Guid.Empty, not NULL.
        cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
        ' Execute command
        cmd.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Full-row update inside a transaction. It builds the same statement and bindings as the row
  ''' overload without a transaction, and only adds the transaction to the command. The transaction
  ''' must belong to scConnection for SqlClient to run the command.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As clsDrSupplier)
    Try
      'Define the update statement SQL
      Dim strSQL As String = _
       "UPDATE [Supplier] SET" & _
       " [Country] = @Country," & _
    " [HQID] = @HQID," & _
    " [LastUpdated] = @LastUpdated," & _
    " [State] = @State," & _
    " [SupplierName] = @SupplierName," & _
    " [ContactName] = @ContactName," & _
    " [Address1] = @Address1," & _
    " [Address2] = @Address2," & _
    " [City] = @City," & _
    " [Zip] = @Zip," & _
    " [EmailAddress] = @EmailAddress," & _
    " [WebPageAddress] = @WebPageAddress," & _
    " [Code] = @Code," & _
    " [AccountNumber] = @AccountNumber," & _
    " [TaxNumber] = @TaxNumber," & _
    " [CurrencyID] = @CurrencyID," & _
    " [PhoneNumber] = @PhoneNumber," & _
    " [FaxNumber] = @FaxNumber," & _
    " [CustomText1] = @CustomText1," & _
    " [CustomText2] = @CustomText2," & _
    " [CustomText3] = @CustomText3," & _
    " [CustomText4] = @CustomText4," & _
    " [CustomText5] = @CustomText5," & _
    " [CustomNumber1] = @CustomNumber1," & _
    " [CustomNumber2] = @CustomNumber2," & _
    " [CustomNumber3] = @CustomNumber3," & _
    " [CustomNumber4] = @CustomNumber4," & _
    " [CustomNumber5] = @CustomNumber5," & _
    " [CustomDate1] = @CustomDate1," & _
    " [CustomDate2] = @CustomDate2," & _
    " [CustomDate3] = @CustomDate3," & _
    " [CustomDate4] = @CustomDate4," & _
    " [CustomDate5] = @CustomDate5," & _
    " [Notes] = @Notes," & _
    " [Terms] = @Terms," & _
    " [SyncGuid] = @SyncGuid" & _
 " WHERE" & _
       " [ID] = @ID"
      ' Create objects
      Using cmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        ' Load parameters
        cmd.Parameters.Add("@ID", SqlDbType.Int).Value = drRow.Item("ID")
        ' As in the first overload, each drRow value is passed unchanged and bound by name. A
        ' column missing from the row fails here, before anything reaches the database.
        cmd.Parameters.Add("@Country", SqlDbType.NVarChar).Value = drRow.Item("Country")
        cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = drRow.Item("HQID")
        cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow.Item("LastUpdated")
        cmd.Parameters.Add("@State", SqlDbType.NVarChar).Value = drRow.Item("State")
        cmd.Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = drRow.Item("SupplierName")
        cmd.Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = drRow.Item("ContactName")
        cmd.Parameters.Add("@Address1", SqlDbType.NVarChar).Value = drRow.Item("Address1")
        cmd.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = drRow.Item("Address2")
        cmd.Parameters.Add("@City", SqlDbType.NVarChar).Value = drRow.Item("City")
        cmd.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = drRow.Item("Zip")
        cmd.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = drRow.Item("EmailAddress")
        cmd.Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = drRow.Item("WebPageAddress")
        cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = drRow.Item("Code")
        cmd.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = drRow.Item("AccountNumber")
        cmd.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = drRow.Item("TaxNumber")
        cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow.Item("CurrencyID")
        cmd.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = drRow.Item("PhoneNumber")
        cmd.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = drRow.Item("FaxNumber")
        cmd.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = drRow.Item("CustomText1")
        cmd.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = drRow.Item("CustomText2")
        cmd.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = drRow.Item("CustomText3")
        cmd.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = drRow.Item("CustomText4")
        cmd.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = drRow.Item("CustomText5")
        cmd.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = drRow.Item("CustomNumber1")
        cmd.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = drRow.Item("CustomNumber2")
        cmd.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = drRow.Item("CustomNumber3")
        cmd.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = drRow.Item("CustomNumber4")
        cmd.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = drRow.Item("CustomNumber5")
        ' The CustomDate values pass through unchecked, so an empty date must already be DBNull in
        ' drRow.
        cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = drRow.Item("CustomDate1")
        cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = drRow.Item("CustomDate2")
        cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = drRow.Item("CustomDate3")
        cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = drRow.Item("CustomDate4")
        cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = drRow.Item("CustomDate5")
        cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = drRow.Item("Notes")
        cmd.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = drRow.Item("Terms")
        cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow.Item("SyncGuid")
        ' Execute command
        cmd.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Partial update inside a transaction. The column list is built from the parameter names exactly
  ''' as in the overload without a transaction, so the same @ rule, the empty-list case and the
  ''' one-collection rule for parameter objects all apply.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
                           ByVal intID As Int32, ParamArray aspParams() As SqlClient.SqlParameter)
    Dim strSQL As String
    Dim astrAssignments As New List(Of String)

    Try
      'Build an SQL command string
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' A name without the leading @ could not serve as both placeholder and column name, so it
        ' raises an ApplicationException. That exception is then caught and wrapped again by the
        ' general handler below.
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' For example "@Terms" becomes "[Terms] = @Terms". The entries keep the order the
        ' parameters were passed in, which only affects the SQL text.
        astrAssignments.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      ' The key is always matched through @ID, which the caller does not supply here. It is bound
      ' from intID on the next command.
      strSQL = "UPDATE [Supplier] SET " & String.Join(", ", astrAssignments.ToArray) & " WHERE [ID] = @ID"
      'Create objects
      Using cmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        ' Load parameters
        cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's parameters are added after @ID. Their Value and SqlDbType are used exactly
        ' as the caller set them, with no conversion, so an empty value must already be DBNull.
        cmd.Parameters.AddRange(aspParams)
        ' Execute command
        cmd.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      ' Kept ahead of the general handler so a thread abort is rethrown as it is and is not
      ' wrapped.
      Throw
    Catch ex As Exception
      ' Wrapping here also catches the missing-@ error raised inside this Try, so that error
      ' reaches callers with this prefix added in front of its own message.
      Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)
    End Try
  End Sub

#End Region

End Class
