' Reads rows of the POD_Receipt table into typed ADO.NET objects; every function selects the same
' fixed 35 columns and differs only in how it filters, sorts and returns them. Filtered variants
' build the WHERE clause from the names of the SqlParameter objects passed in, so the caller's
' parameter names also serve as column names, and the Like variants compare string-valued
' parameters with LIKE instead of =. Dataset functions fill a new clsDsPOD_Receipt under the table
' name POD_Receipt on the caller's connection. The DataRow functions also run in the caller's
' transaction, fill a clsDtPOD_Receipt and return only its first row or Nothing. Every function
' lets ThreadAbortException pass unchanged and wraps any other failure in an ApplicationException
' that keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOD_Receipt

#Region "Sorting"

  ''' <summary>
  ''' Filters with = on every supplied parameter and appends strOrderBy verbatim after ORDER BY, so
  ''' it must be valid T-SQL sort text such as "[DatePosted] DESC, [Number]". An empty string leaves
  ''' a bare ORDER BY, which the server rejects, and that error arrives wrapped by the handler
  ''' below. With no parameters the ParamArray is an empty array, no WHERE is added and the whole
  ''' table comes back sorted.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_Receipt

    'Purpose: Return dataset with records matching parameters, sorted
    '         ========================================================

    Try 'Run command
      Dim strSql As String
      Dim spParam As SqlParameter
      ' Collects one condition per parameter; they are joined with AND below, so a row must
      ' satisfy all of them to be returned.
      Dim aList As New List(Of String)

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt]"

      'Add filter if provided
      For Each spParam In aspParams
        ' The name is both the placeholder in the SQL and, without its '@', the column name, so a
        ' name without the prefix could not serve as both; it is rejected here before any SQL is
        ' sent.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
            "Parameter: " & spParam.ParameterName)
        End If
        ' Trim strips '@' from both ends of the name, so "@StoreID" gives the condition "[StoreID]
        ' = @StoreID"; the text after '@' must match a POD_Receipt column exactly, or the server
        ' reports an invalid column name.
        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & _
          spParam.ParameterName)
      Next
      ' WHERE is added only when there is at least one condition; for example "@StoreID" and
      ' "@Status" yield " WHERE [StoreID] = @StoreID AND [Status] = @Status".
      If aList.Count > 0 Then
        strSql &= " WHERE " & Join(aList.ToArray, " AND ")
      End If

      'Add sort order
      strSql &= " ORDER BY " & strOrderBy

      ' The command uses the caller's connection without a transaction; SqlClient refuses to run a
      ' command without its transaction on a connection that holds an open local transaction,
      ' which is why the DataRow functions take one.
      Using scSqlCommand As New SqlCommand(strSql, scConnection)
        ' AddRange attaches the caller's own SqlParameter objects to this command, and a
        ' SqlParameter may belong to only one parameter collection at a time, so each call should
        ' be given parameter instances that no other command holds.
        scSqlCommand.Parameters.AddRange(aspParams) 'Add parameters if any

        ' Fill opens the connection if it is closed and closes it again afterwards, and it leaves
        ' an already open connection open, so callers may pass either state.
        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          GetDataSetSort = New clsDsPOD_Receipt
          ' Passing "POD_Receipt" as the source table name makes the adapter put the rows into the
          ' dataset table of that name.
          daAdapter.Fill(GetDataSetSort, "POD_Receipt")

        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Rethrown untouched so that a thread abort is not turned into an ApplicationException; this
      ' catch must stay ahead of the general one, which would otherwise catch the abort first.
      Throw

    Catch ex As Exception
      ' Wraps every other failure, including the '@' check above and server errors, with a fixed
      ' prefix plus the original message, and keeps the original exception as InnerException.
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Unsorted form of GetDataSetLikeSort: string-valued parameters become LIKE conditions, all
  ''' others become equality conditions, and all are joined with AND.
  ''' </summary>
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_Receipt

    'Purpose: Return dataset with records matching parameters
    '         ========================================================

    Try 'Run command
      Dim strSql As String
      Dim spParam As SqlParameter
      Dim aList As New List(Of String)

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt]"

      'Add filter if provided
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
            "Parameter: " & spParam.ParameterName)
        End If
        ' The choice rests on the runtime type of Value, not on the parameter's SqlDbType. A
        ' String value such as "PO-1%" on "@Reference" gives "[Reference] LIKE @Reference", so any
        ' wildcards must be in the value itself, and a string without wildcards matches much like
        ' an equality test. DBNull.Value or an Integer is not a String, so it falls through to =.
        If TypeOf spParam.Value Is String Then
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] LIKE " & _
              spParam.ParameterName)
        Else
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & _
              spParam.ParameterName)
        End If
      Next
      ' With no parameters the query returns the whole table, and without ORDER BY the row order
      ' is whatever the server produces.
      If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")

      Using scSqlCommand As New SqlCommand(strSql, scConnection)
        scSqlCommand.Parameters.AddRange(aspParams) 'Add parameters if any

        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          GetDataSetLike = New clsDsPOD_Receipt
          ' A new dataset is created on every call, so rows never accumulate across calls.
          daAdapter.Fill(GetDataSetLike, "POD_Receipt")

        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Combines the LIKE/= filter of GetDataSetLike with the verbatim ORDER BY of the ParamArray
  ''' GetDataSetSort; WHERE is appended before ORDER BY so that the clauses come in the order T-SQL
  ''' requires.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_Receipt

    'Purpose: Return dataset with records matching parameters, sorted
    '         ========================================================

    Try 'Run command
      Dim strSql As String
      Dim spParam As SqlParameter
      Dim aList As New List(Of String)

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt]"

      'Add filter if provided
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
            "Parameter: " & spParam.ParameterName)
        End If
        ' Same test as in GetDataSetLike: only a String Value switches the comparison to LIKE.
        If TypeOf spParam.Value Is String Then
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] LIKE " & _
              spParam.ParameterName)
        Else
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & _
              spParam.ParameterName)
        End If
      Next
      If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")

      'Add sort order
      strSql &= " ORDER BY " & strOrderBy

      Using scSqlCommand As New SqlCommand(strSql, scConnection)
        scSqlCommand.Parameters.AddRange(aspParams) 'Add parameters if any

        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          GetDataSetLikeSort = New clsDsPOD_Receipt
          daAdapter.Fill(GetDataSetLikeSort, "POD_Receipt")

        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

#End Region

#Region "single keyed methods"

  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPOD_Receipt

    'Purpose: Return dataset with record matching ID
    '         ========================================================

    Try 'Run command
      Dim strSql As String

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt] WHERE [ID] = @ID"
      Using scSqlCommand As New SqlCommand(strSql, scConnection)
        ' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int parameter.
        scSqlCommand.Parameters.AddWithValue("@ID", intID)

        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          GetDataSet = New clsDsPOD_Receipt
          daAdapter.Fill(GetDataSet, "POD_Receipt")

        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Same ID lookup as GetDataSet, with strOrderBy appended verbatim after ORDER BY; the sort only
  ''' affects the result when several rows share the ID.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPOD_Receipt

    'Purpose: Return dataset with record matching ID, sorted
    '         ========================================================

    Try 'Run command
      Dim strSql As String

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt] WHERE [ID] = @ID ORDER BY " & strOrderBy
      Using scSqlCommand As New SqlCommand(strSql, scConnection)
        scSqlCommand.Parameters.AddWithValue("@ID", intID)

        ' Rows enter the dataset table in the order the ORDER BY clause produced.
        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          GetDataSetSort = New clsDsPOD_Receipt
          daAdapter.Fill(GetDataSetSort, "POD_Receipt")

        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Runs the same ID query as GetDataSet(scConnection, intID) and returns a full dataset, not a
  ''' single row; the two differ only in the prefix of the wrapped error message.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPOD_Receipt

    'Purpose: Return dataset with record matching ID
    '         ========================================================

    Try 'Run command
      Dim strSql As String

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt] WHERE [ID] = @ID"
      Using scSqlCommand As New SqlCommand(strSql, scConnection)
        scSqlCommand.Parameters.AddWithValue("@ID", intID)

        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          GetRecord = New clsDsPOD_Receipt
          daAdapter.Fill(GetRecord, "POD_Receipt")

        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetRecord: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

#End Region

#Region "general filter methods"

  ''' <summary>
  ''' Equality filter like the ParamArray GetDataSetSort but with no ORDER BY, so all matching rows
  ''' come back in server order.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_Receipt

    'Purpose: Return dataset with record matching parameters
    '         ========================================================

    Try 'Run command
      Dim strSql As String
      Dim spParam As SqlParameter
      Dim aList As New List(Of String)

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt]"

      'Add filter if provided
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
            "Parameter: " & spParam.ParameterName)
        End If
        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & _
          spParam.ParameterName)
      Next
      If aList.Count > 0 Then
        strSql &= " WHERE " & Join(aList.ToArray, " AND ")
      End If

      Using scSqlCommand As New SqlCommand(strSql, scConnection)
        scSqlCommand.Parameters.AddRange(aspParams) 'Add parameters if any

        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          GetRecord = New clsDsPOD_Receipt
          daAdapter.Fill(GetRecord, "POD_Receipt")

        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetRecord: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' LIKE variant of the ParamArray GetRecord; it behaves like GetDataSetLike apart from the prefix
  ''' of the wrapped error message.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_Receipt

    'Purpose: Return dataset with record matching parameters
    '         ========================================================

    Try 'Run command
      Dim strSql As String
      Dim spParam As SqlParameter
      Dim aList As New List(Of String)

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt]"

      'Add filter if provided
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
            "Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] LIKE " & _
              spParam.ParameterName)
        Else
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & _
              spParam.ParameterName)
        End If
      Next
      If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")

      Using scSqlCommand As New SqlCommand(strSql, scConnection)
        scSqlCommand.Parameters.AddRange(aspParams) 'Add parameters if any

        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          GetRecordLike = New clsDsPOD_Receipt
          daAdapter.Fill(GetRecordLike, "POD_Receipt")

        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetRecord: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

#End Region

#Region "DataRow methods"

  ''' <summary>
  ''' Returns the first row of the whole table, because no WHERE or ORDER BY is built; which row
  ''' that is depends on the server, and Nothing comes back when the table is empty.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction) As clsDrPOD_Receipt

    'Purpose: Return typed datarow based on record in table
    '         ==============================================

    GetDataRow = Nothing

    Try 'Run command
      Dim strSql As String

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt]"

      ' The command joins stTransaction, so the read sees changes already made in that transaction
      ' and may run on a connection that holds an open transaction; callers without a transaction
      ' pass Nothing.
      Using scSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          Using dtTable As New clsDtPOD_Receipt
            ' Filling the typed table directly rather than a dataset means no table-name mapping
            ' is involved; the rows go straight into dtTable.
            daAdapter.Fill(dtTable)
            ' Only the first filled row is returned and any further matches are dropped; with no
            ' rows the result stays Nothing as preset above.
            If dtTable.Rows.Count > 0 Then
              ' DirectCast relies on clsDtPOD_Receipt creating clsDrPOD_Receipt rows; any other
              ' row type would raise InvalidCastException, which the handler below wraps.
              GetDataRow = DirectCast(dtTable.Rows(0), clsDrPOD_Receipt)
            End If
          End Using
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataRow: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Filtered form of GetDataRow: equality conditions built from the parameter names, run inside
  ''' stTransaction, returning the first match or Nothing, since extra matches are discarded.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrPOD_Receipt

    'Purpose: Return typed datarow based on record in table
    '         ==============================================

    GetDataRow = Nothing

    Try 'Run command
      Dim strSql As String
      Dim spParam As SqlParameter
      Dim aList As New List(Of String)

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt]"

      'Add filter if provided
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
            "Parameter: " & spParam.ParameterName)
        End If
        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & _
          spParam.ParameterName)
      Next
      ' For example "@OrderID" alone gives " WHERE [OrderID] = @OrderID"; with no parameters the
      ' call reduces to the unfiltered GetDataRow.
      If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")

      Using scSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scSqlCommand.Parameters.AddRange(aspParams) 'Add parameters if any

        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          Using dtTable As New clsDtPOD_Receipt
            daAdapter.Fill(dtTable)
            If dtTable.Rows.Count > 0 Then
              GetDataRow = DirectCast(dtTable.Rows(0), clsDrPOD_Receipt)
            End If
          End Using
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataRow: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrPOD_Receipt

    'Purpose: Return typed datarow based on record in table
    '         ==============================================

    GetDataRowLike = Nothing

    Try 'Run command
      Dim strSql As String
      Dim spParam As SqlParameter
      Dim aList As New List(Of String)

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt]"

      'Add filter if provided
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
            "Parameter: " & spParam.ParameterName)
        End If
        ' Only a String Value selects LIKE; a Nothing or DBNull value, or a number or date, gets
        ' an equality condition.
        If TypeOf spParam.Value Is String Then
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] LIKE " & _
              spParam.ParameterName)
        Else
          aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"}) & "] = " & _
              spParam.ParameterName)
        End If
      Next
      If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")

      ' Runs inside the caller's transaction like the other DataRow functions, so a pattern search
      ' also finds rows written earlier in that transaction.
      Using scSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scSqlCommand.Parameters.AddRange(aspParams) 'Add parameters if any

        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          Using dtTable As New clsDtPOD_Receipt
            daAdapter.Fill(dtTable)
            If dtTable.Rows.Count > 0 Then
              GetDataRowLike = DirectCast(dtTable.Rows(0), clsDrPOD_Receipt)
            End If
          End Using
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataRow: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Looks up one row by ID inside stTransaction, so a receipt inserted or changed earlier in that
  ''' transaction is found before commit; it returns Nothing when the ID does not exist.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer) As clsDrPOD_Receipt

    'Purpose: Return typed datarow based on record in table
    '         ==============================================

    GetDataRow = Nothing

    Try 'Run command
      Dim strSql As String

      'Build scSqlCommand object
      strSql = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption]" & _
               ", [Number], [Status], [OrderID], [OrderNo], [SupplierID]" & _
               ", [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType]" & _
               ", [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID]" & _
               ", [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID]" & _
               ", [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo]" & _
               ", [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]" & _
               " FROM [POD_Receipt] WHERE [ID] = @ID"

      Using scSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
        ' AddWithValue sends intID as an int parameter that fills the @ID placeholder in the WHERE
        ' clause.
        scSqlCommand.Parameters.AddWithValue("@ID", intID)

        Using daAdapter As New SqlDataAdapter(scSqlCommand)
          Using dtTable As New clsDtPOD_Receipt
            daAdapter.Fill(dtTable)
            ' If several rows shared the ID, only the first the server returns would be kept.
            If dtTable.Rows.Count > 0 Then
              GetDataRow = DirectCast(dtTable.Rows(0), clsDrPOD_Receipt)
            End If
          End Using
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' As in the other functions, an abort passes through unwrapped; everything else, including
      ' an InvalidCastException from the cast above, leaves as ApplicationException.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_Receipt.GetDataRow: " & _
        "Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)
    End Try
  End Function

#End Region

End Class
