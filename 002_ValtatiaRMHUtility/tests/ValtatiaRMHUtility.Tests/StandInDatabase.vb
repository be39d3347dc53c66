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
End Module
