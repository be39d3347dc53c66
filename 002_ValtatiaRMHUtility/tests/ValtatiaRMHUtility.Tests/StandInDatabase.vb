''' <summary>
''' Test helper: points the program's connection string at a new, empty catalog of the SQL Server stand-in
''' (stubs/SqlServerStandIn, started by run-tests.sh on VALTATIA_SQL_PORT), which applies its schema script to it.
''' </summary>
Public Module StandInDatabase
    Public ReadOnly Property Port As String = If(Environment.GetEnvironmentVariable("VALTATIA_SQL_PORT"), "14333")

    Public Function UseNewCatalog(prefix As String) As String
        Dim catalog = prefix & "_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        g_strConnectionString = "Data Source=127.0.0.1," & Port & "; Initial Catalog=" & catalog & "; User ID=sa; Password=standin;Connection Timeout=15"
        Return g_strConnectionString
    End Function

    Public Function Execute(sql As String) As Integer
        Using cn As New SqlClient.SqlConnection(g_strConnectionString)
            cn.Open()
            Using cmd As New SqlClient.SqlCommand(sql, cn)
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    Public Function Query(sql As String) As DataTable
        Using da As New SqlClient.SqlDataAdapter(sql, g_strConnectionString)
            Dim dt As New DataTable()
            da.Fill(dt)
            Return dt
        End Using
    End Function

    ''' <summary>Test data: a row of the typed table's database table with the given column values; the other columns
    ''' (but ID and DBTimeStamp) get an empty value of their type, as the program's typed tables want no nulls.</summary>
    Public Sub InsertRow(dtTyped As DataTable, ParamArray aobjPairs() As Object)
        Dim lstParams As New List(Of SqlClient.SqlParameter)
        For Each dc As DataColumn In dtTyped.Columns
            If dc.ColumnName = "ID" OrElse dc.ColumnName = "DBTimeStamp" Then Continue For
            Dim i = Array.IndexOf(aobjPairs, dc.ColumnName)
            Dim objValue As Object = If(i >= 0, aobjPairs(i + 1), If(dc.DataType Is GetType(String), "", If(dc.DataType Is GetType(Guid), Guid.NewGuid(), If(dc.DataType Is GetType(Date), New Date(2020, 1, 1), Activator.CreateInstance(dc.DataType)))))
            lstParams.Add(New SqlClient.SqlParameter("@" & dc.ColumnName, objValue))
        Next
        Using cn As New SqlClient.SqlConnection(g_strConnectionString)
            Using cmd As New SqlClient.SqlCommand("INSERT INTO [" & dtTyped.TableName & "] (" & String.Join(", ", lstParams.Select(Function(p) "[" & p.ParameterName.Substring(1) & "]")) & ") VALUES (" & String.Join(", ", lstParams.Select(Function(p) p.ParameterName)) & ")", cn)
                cmd.Parameters.AddRange(lstParams.ToArray())
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Module
