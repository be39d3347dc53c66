Module modDbUpgrade

    Public Function GetUpgradeDatabase() As UpgradeDatabase
        Const TABLE_CONFIG = "ValtatiaConfig"
        Const FIELD_CONFIG_KEY = "ConfigKey"
        Const FIELD_CONFIG_VALUE = "ConfigValue"
        Const ITEM_SCHEMA_VERSION = "DBSchemaVersion"
        ' The three statements read and write the single config row keyed DBSchemaVersion. @Value
        ' is the only parameter.
        Dim strSelectDBVersion As String = String.Format("SELECT {0} FROM {1} WHERE {2} = '{3}'", FIELD_CONFIG_VALUE, TABLE_CONFIG, FIELD_CONFIG_KEY, ITEM_SCHEMA_VERSION)
        Dim strUpdateDBVersion As String = String.Format("UPDATE {0} SET {1} = @Value WHERE {2} = '{3}'", TABLE_CONFIG, FIELD_CONFIG_VALUE, FIELD_CONFIG_KEY, ITEM_SCHEMA_VERSION)
        Dim strInsertDBVersion As String = String.Format("INSERT INTO  {0} ({1}, {2}) VALUES ('{3}', @Value)", TABLE_CONFIG, FIELD_CONFIG_KEY, FIELD_CONFIG_VALUE, ITEM_SCHEMA_VERSION)

        Dim lstDatabaseUpgrades As New List(Of UpgradeVersion)
        ' The first entry creates the config table that stores the schema version.
        lstDatabaseUpgrades.Add(New UpgradeVersion("1.0.0.0",
                                                   {New UpgradeTable(TABLE_CONFIG,
                                                                     {New UpgradeField(FIELD_CONFIG_KEY, SqlDbType.NVarChar, 50, -1, True, False, False, Nothing, False),
                                                                      New UpgradeField(FIELD_CONFIG_VALUE, SqlDbType.NVarChar, 200, -1, False, False, False, Nothing, False)})}))
        ' Each later entry names a version string and the table and field it describes. Here it is
        ' a bit column on the Batch table.
        lstDatabaseUpgrades.Add(New UpgradeVersion("2022.03.0101",
                                                   {New UpgradeTable("Batch",
                                                                     {New UpgradeField("ValtatiaExported", SqlDbType.Bit, "", -1, False, False, True, False, False)})}))
        lstDatabaseUpgrades.Add(New UpgradeVersion("2022.07.0101",
                                                   {New UpgradeTable("POD_Receipt",
                                                                     {New UpgradeField("ValtatiaExported", SqlDbType.Bit, "", -1, False, False, True, False, False)})}))
        Return New UpgradeDatabase(strSelectDBVersion, strUpdateDBVersion, strInsertDBVersion, lstDatabaseUpgrades.ToArray)
    End Function

End Module
