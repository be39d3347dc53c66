Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbCustomer




#Region " Delete Methods "

    '------------------------------------------------------------------------------------------------------------------------------------
    '   Name:       Delete
    '   Purpose:    This procedure deletes records from the Customer table meeting specified criteria and using the provided connection and transaction object
    '------------------------------------------------------------------------------------------------------------------------------------
    Friend Shared Sub Delete( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ParamArray ByVal aspParams() As SqlParameter)

        Try

            ' Each parameter name also serves as the column name, so "@City" produces "[City] =
            ' @City", and the conditions are joined with AND. With no parameters no WHERE clause
            ' is added and every Customer row is deleted.
            Dim strSQL As String                'a string to store the SQL
            Dim splParameter As SqlParameter    'add this for a parameter in the above list
            Dim alstParams As New List(Of String)  'use a list of strings here so we can use join() at the String overload in the VB namespace to bring them all together

            'Start the SQL
            strSQL = "DELETE FROM [Customer]"

            'now construct the parameter list for the WHERE clause
            For Each splParameter In aspParams
                'make sure the parameter has a leading @ symbol
                If Not splParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & splParameter.ParameterName)
                'now add it to the List
                alstParams.Add("[" & splParameter.ParameterName.Trim("@"c) & "] = " & splParameter.ParameterName)
            Next

            'if we have values, add them to the SQL
            If alstParams.Count > 0 Then strSQL &= " WHERE " & Join(alstParams.ToArray, " AND ")

            ' The connection must already be open, and if it has a pending transaction,
            ' stTransaction must be that transaction.
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'add the sql parameters
                cmdCommand.Parameters.AddRange(aspParams)

                'execute the command - we assume the supplied connection is open
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'don't log this since it simply indicates the client disconnected
            Throw
        Catch ex As System.Exception
            ' The name check above also ends up here and is wrapped a second time; the original
            ' exception is kept as InnerException.
            Throw New System.ApplicationException("clsDbCustomer.Delete: Error deleting data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Sub

#End Region


#Region " Data Retrieval Methods "


    '------------------------------------------------------------------------------------------------------------------------------------
    '   Name:       GetCustomerList
    '   Purpose:    This procedure retrieves the list of customers from the Customer table, ordered by company.
    '------------------------------------------------------------------------------------------------------------------------------------
    Friend Shared Function GetCustomerList() As DataTable
        Try

            Dim strSQL As String

            'first build the query string
            strSQL = "SELECT [ID], [AccountNumber], [Company], [FirstName], [LastName], [Address], [City], [Zip], [LastVisit], [PriceLevel]"
            strSQL &= " FROM [Customer]"
            strSQL &= " ORDER BY [Company]"

            Using scConn As New SqlConnection(g_strConnectionString)

                scConn.Open()

                Using cmdGetCustomerByID As New SqlCommand(strSQL, scConn)

                    Using adpCustomer As New SqlDataAdapter(cmdGetCustomerByID)

                        ' This is a plain DataTable named "Customers" holding only the ten
                        ' selected columns, not a clsDtCustomer, and it becomes the return value.
                        GetCustomerList = New DataTable("Customers")
                        adpCustomer.Fill(GetCustomerList)

                    End Using

                End Using

                ' Fill leaves a connection it did not open still open, so it is closed explicitly
                ' here; on an exception the Using block closes it instead.
                scConn.Close()

            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetCustomerList: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
