''' <summary>
''' The database upgrade of mdlUpgrade/modDbUpgrade against a new catalog of the SQL Server stand-in.
''' </summary>
Public Class DatabaseUpgradeTests
    ''' <summary>
    ''' Builds one string from the columns of the three tables the upgrade touches, in ordinal
    ''' order. Two equal snapshots mean no column was added, retyped or changed in nullability.
    ''' </summary>
    Private Shared Function Schema() As String
        Dim dt = Query("SELECT TABLE_NAME, COLUMN_NAME, DATA_TYPE, IS_NULLABLE FROM INFORMATION_SCHEMA.COLUMNS " &
                       "WHERE TABLE_NAME IN ('Batch', 'POD_Receipt', 'ValtatiaConfig') ORDER BY TABLE_NAME, ORDINAL_POSITION")
        ' Each column becomes "table,column,type,nullable", for example
        ' "Batch,ValtatiaExported,bit,YES", and columns are joined with ";".
        Return String.Join(";", dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(",", r.ItemArray)))
    End Function

    <Fact>
    Public Sub FirstRunAddsConfigAndExportedColumnsSecondRunChangesNothing()
        Dim strConnection = UseNewCatalog("upgrade")

        ' The first run goes against a catalog that has neither the config table nor the exported
        ' columns.
        DoUpgradeDatabase(strConnection, GetUpgradeDatabase())

        Dim dtConfig = Query("SELECT ConfigKey, ConfigValue FROM ValtatiaConfig")
        Assert.Equal(1, dtConfig.Rows.Count)
        Assert.Equal("DBSchemaVersion", dtConfig.Rows(0)("ConfigKey"))
        ' The value is compared as a Version, so leading zeros in the stored text do not matter
        ' here.
        Assert.Equal(New Version("2022.07.0101"), New Version(CStr(dtConfig.Rows(0)("ConfigValue"))))
        Dim strSchema = Schema()
        Assert.Contains("Batch,ValtatiaExported,bit,YES", strSchema)
        Assert.Contains("POD_Receipt,ValtatiaExported,bit,YES", strSchema)

        ' Same version, other spelling: a second run that rewrote the version would store "2022.7.101" again.
        Using cn As New SqlClient.SqlConnection(strConnection)
            cn.Open()
            ' Stores the same version with leading zeros. An unchanged string after the second run
            ' then shows the upgrade did not write the version again.
            Using cmd As New SqlClient.SqlCommand("UPDATE ValtatiaConfig SET ConfigValue = @Value", cn)
                cmd.Parameters.AddWithValue("@Value", "2022.07.0101")
                cmd.ExecuteNonQuery()
            End Using
        End Using

        DoUpgradeDatabase(strConnection, GetUpgradeDatabase())

        ' An identical schema snapshot shows the second run added and altered nothing.
        Assert.Equal(strSchema, Schema())
        dtConfig = Query("SELECT ConfigValue FROM ValtatiaConfig")
        Assert.Equal(1, dtConfig.Rows.Count)
        Assert.Equal("2022.07.0101", dtConfig.Rows(0)("ConfigValue"))
    End Sub

    <Fact>
    Public Sub AColumnThatIsNotNullButShouldAllowNullsIsAltered()
        Dim strConnection = UseNewCatalog("upgrade")
        ' The column already exists but as NOT NULL, so the upgrade must alter its nullability
        ' rather than add it.
        Execute("ALTER TABLE [Batch] ADD [ValtatiaExported] BIT NOT NULL DEFAULT 0")

        DoUpgradeDatabase(strConnection, GetUpgradeDatabase())

        Assert.Contains("Batch,ValtatiaExported,bit,YES", Schema())
    End Sub
End Class
