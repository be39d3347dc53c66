Imports System.IO

' Issue "Program start": settings, connection string, the main window's menu and the Configuration dialog.
Public Class StartUpTests
    <Fact>
    Public Sub LoadSettings_GivesTheDefaults_WhenTheFileDoesNotLoad()
        Dim saved = KeepSettingsFile()
        Try
            File.WriteAllText(clsSettings.SettingsFile, "<clsSettings><RMHSQLServerName>x</RMHSQL")
            Dim settings = clsSettings.LoadSettings()
            Assert.Equal({"", "30", True, 60}, {settings.RMHSQLServerName, settings.RMHSQLConnectionTimeOut, settings.RMHEnablePOPlannerFixup, settings.EDIScheduleIntervalInSecond})
        Finally
            RestoreSettingsFile(saved)
        End Try
    End Sub

    <Fact>
    Public Sub BuildConnectionString_UsesIntegratedSecurity_OrTheSqlLoginWithItsTimeout()
        Assert.Equal("Data Source=srv; Initial Catalog=db; Integrated Security=true;", clsMethods.BuildConnectionString(True, "srv", "db", "30", "u", "p"))
        Assert.Equal("Data Source=srv; Initial Catalog=db; User ID=u; Password=p;Connection Timeout=30", clsMethods.BuildConnectionString(False, "srv", "db", "30", "u", "p"))
    End Sub

    ' The program's settings file is machine-wide; tests that write it put the old one back.
    Private Shared Function KeepSettingsFile() As String
        Directory.CreateDirectory(Path.GetDirectoryName(New FileInfo(clsSettings.SettingsFile).FullName))
        Return If(File.Exists(clsSettings.SettingsFile), File.ReadAllText(clsSettings.SettingsFile), Nothing)
    End Function

    Private Shared Sub RestoreSettingsFile(saved As String)
        If saved Is Nothing Then File.Delete(clsSettings.SettingsFile) Else File.WriteAllText(clsSettings.SettingsFile, saved)
    End Sub
End Class
