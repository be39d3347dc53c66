Imports System.IO

' Program start: settings, connection string, the main window's menu and the Configuration dialog.
Public Class StartUpTests
    Inherits OwnSettings

    <Fact>
    Public Sub LoadSettings_GivesTheDefaults_WhenTheFileDoesNotLoad()
        ' Keeps the current settings file text, or Nothing when there is no file, for the Finally
        ' block.
        Dim saved = KeepSettingsFile()
        Try
            ' The XML is cut off, so loading fails and the defaults come back.
            File.WriteAllText(clsSettings.SettingsFile, "<clsSettings><RMHSQLServerName>x</RMHSQL")
            Dim settings = clsSettings.LoadSettings()
            ' The defaults are an empty server, a timeout of "30", PO planner fixup on and a
            ' 60-second EDI interval.
            Assert.Equal({"", "30", True, 60}, {settings.RMHSQLServerName, settings.RMHSQLConnectionTimeOut, settings.RMHEnablePOPlannerFixup, settings.EDIScheduleIntervalInSecond})
        Finally
            RestoreSettingsFile(saved)
        End Try
    End Sub

    <Fact>
    Public Sub BuildConnectionString_UsesIntegratedSecurity_OrTheSqlLoginWithItsTimeout()
        ' With integrated security, the user, password and timeout are left out.
        Assert.Equal("Data Source=srv; Initial Catalog=db; Integrated Security=true;", clsMethods.BuildConnectionString(True, "srv", "db", "30", "u", "p"))
        ' With a SQL login, the timeout follows the password after a semicolon with no space.
        Assert.Equal("Data Source=srv; Initial Catalog=db; User ID=u; Password=p;Connection Timeout=30", clsMethods.BuildConnectionString(False, "srv", "db", "30", "u", "p"))
    End Sub

    <Fact>
    Public Sub MainWindow_ShowsTheRmhItemsTheSettingsEnable_AndSelectsXeroWhenNoneIs()
        ' These are set on OwnSettings' fresh settings; RMHEnableItemReorderInformation keeps its
        ' default.
        g_AppSettings.RMHEnableExternalSalesRepOrder = False
        g_AppSettings.RMHEnablePOPlannerFixup = False
        FormDriver.Run(Sub(d)
                           Using frm As New frmMain()
                               frm.Show()
                               Dim menu = frm.uebLeftMenu
                               ' Of the three RMH items only Item Re-order Information shows, and
                               ' that one visible item keeps the RMH group visible.
                               Assert.Equal({False, True, False, True}, {menu.GetItemByKey("External Sales Rep Order").Visible, menu.GetItemByKey("Item Re-order Information").Visible, menu.GetItemByKey("PO Planner FixUp").Visible, menu.Groups("RMH").Visible})
                               Assert.Empty(d.Messages)
                           End Using
                           ' With the last RMH item turned off, the group hides and the Xero group
                           ' is selected instead.
                           g_AppSettings.RMHEnableItemReorderInformation = False
                           Using frm As New frmMain()
                               frm.Show()
                               Assert.Equal({False, True}, {frm.uebLeftMenu.Groups("RMH").Visible, frm.uebLeftMenu.Groups("Xero").Selected})
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub LeftMenu_OpensEachScreenAsAChild_AndASecondClickBringsTheSameOneForward()
        ' As at start: the database is upgraded before the main window opens.
        DoUpgradeDatabase(UseNewCatalog("menu"), GetUpgradeDatabase())
        FormDriver.Run(Sub(d)
                           Using frm As New frmMain()
                               frm.Show()
                               frm.Activate()
                               ' Seven clicks open six children, so Xero and API Integration
                               ' together give the single Xero API Integration window; DoEvents
                               ' lets each click's window open before the next click.
                               For Each caption In {"External Sales Rep Order", "Item Re-order Information", "PO Planner FixUp", "Xero", "API Integration", "Batches", "PO Receipts"}
                                   FormDriver.ClickButton(frm.uebLeftMenu, caption)
                                   Application.DoEvents()
                               Next
                               ' The child windows are in the order of the clicks.
                               Assert.Equal({"RMH Importing", "Items Re-order Information", "Worksheets", "Xero API Integration", "RMH Batches", "RMH PO"}, frm.MdiChildren.Select(Function(f) f.Text))
                               ' The new catalog has no rows, so the status bar count is zero.
                               Assert.Equal("Total records: 0", frm.tssTotalRecords.Text)
                               ' A second click on Batches opens no new child but makes the
                               ' existing RMH Batches window active.
                               FormDriver.ClickButton(frm.uebLeftMenu, "Batches")
                               Application.DoEvents()
                               Assert.Equal(6, frm.MdiChildren.Length)
                               Assert.Equal("RMH Batches", frm.ActiveMdiChild.Text)
                               Assert.Empty(d.Messages)
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub Configuration_SaveAndClose_StoresTheSettingsAndConnectionString_ButNothingWithAnEmptyTimeout()
        Dim saved = KeepSettingsFile()
        Try
            ' With no file to start from, any file found after the save shows that the save wrote
            ' it.
            File.Delete(clsSettings.SettingsFile)
            FormDriver.Run(Sub(d)
                               Using frm As New frmConfiguration()
                                   frm.Show()
                                   frm.rdbUseSQLAuth.Checked = True
                                   ' The surrounding spaces are trimmed, so the stored server is
                                   ' "srv".
                                   frm.txtServerName.Text = " srv "
                                   frm.txtDatabase.Text = "db"
                                   frm.txtUserName.Text = "u"
                                   frm.txtPassword.Text = "p"
                                   ' An empty timeout blocks the save with a message and writes no
                                   ' file.
                                   frm.txtConnectionTimeout.Text = ""
                                   FormDriver.ClickTool(frm, "Save And Close")
                                   Assert.Equal({": Please enter Connection Timeout!"}, d.Messages)
                                   Assert.False(File.Exists(clsSettings.SettingsFile))
                                   frm.txtConnectionTimeout.Text = "15"
                                   FormDriver.ClickTool(frm, "Save And Close")
                                   ' Once a timeout is given, the save closes the dialog with OK.
                                   Assert.Equal(DialogResult.OK, frm.DialogResult)
                               End Using
                           End Sub)
            Dim stored = clsSettings.LoadSettings()
            Assert.Equal({"srv", "db", False, "u", "p", "15"}, {stored.RMHSQLServerName, stored.RMHSQLDBName, stored.RMHSQLUseWindowAuth, stored.RMHSQLUserName, stored.RMHSQLUserPass, stored.RMHSQLConnectionTimeOut})
            ' The save also rebuilds the global connection string from the SQL-login settings.
            Assert.Equal("Data Source=srv; Initial Catalog=db; User ID=u; Password=p;Connection Timeout=15", g_strConnectionString)
        Finally
            RestoreSettingsFile(saved)
        End Try
    End Sub

    <Fact>
    Public Sub Configuration_SaveAndClose_ShowsTheErrorAndStaysOpen_WhenTheSettingsFileIsInUse()
        Dim saved = KeepSettingsFile()
        Try
            ' The exclusive lock, held open through the run, makes the save fail; OpenOrCreate
            ' makes the file if it is missing.
            Using lock As New FileStream(clsSettings.SettingsFile, FileMode.OpenOrCreate, FileAccess.Read, FileShare.None)
                FormDriver.Run(Sub(d)
                                   Using frm As New frmConfiguration()
                                       frm.Show()
                                       FormDriver.ClickTool(frm, "Save And Close")
                                       ' The failed save leaves the dialog open with no result and
                                       ' shows one error.
                                       Assert.Equal(DialogResult.None, frm.DialogResult)
                                       Assert.StartsWith("Error: ", d.Messages.Single())
                                   End Using
                               End Sub)
            End Using
        Finally
            RestoreSettingsFile(saved)
        End Try
    End Sub

    <Fact>
    Public Sub Configuration_TestDatabaseConnection_SaysSuccessOrFailure()
        Dim messages As List(Of String) = Nothing
        FormDriver.Run(Sub(d)
                           Using frm As New frmConfiguration()
                               frm.Show()
                               frm.rdbUseSQLAuth.Checked = True
                               frm.txtDatabase.Text = "conntest"
                               frm.txtUserName.Text = "sa"
                               frm.txtPassword.Text = "x"
                               frm.txtConnectionTimeout.Text = "5"
                               ' The server's port answers and port 1 does not, giving success
                               ' then failure; the timeout of 5 bounds the wait on the failing
                               ' try.
                               For Each strPort In {StandInDatabase.Port, "1"}
                                   frm.txtServerName.Text = "127.0.0.1," & strPort
                                   frm.btnTestDBConnection.PerformClick()
                               Next
                           End Using
                           messages = d.Messages
                       End Sub)
        Assert.Equal({"RMH Utility: Database Connection Successful!", "RMH Utility: Database Connection Failure!"}, messages)
    End Sub

    <Fact>
    Public Sub ProjectInstaller_BeforeInstall_GivesTheServiceTheQuotedExePathAndTheServiceSwitch()
        Using installer As New ProjectInstaller()
            installer.Context = New InstallContext()
            installer.Context.Parameters("assemblypath") = "C:\Program Files\Valtatia\ValtatiaRMHUtility.exe"
            ' OnBeforeInstall is protected, so it is called through reflection with an empty state
            ' table.
            GetType(ProjectInstaller).GetMethod("OnBeforeInstall", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(installer, {New Hashtable()})
            ' The path is quoted because it holds spaces, and -s is appended after it.
            Assert.Equal("""C:\Program Files\Valtatia\ValtatiaRMHUtility.exe"" -s", installer.Context.Parameters("assemblypath"))
        End Using
    End Sub

    ' The program's settings file is machine-wide; tests that write it put the old one back.
    Private Shared Function KeepSettingsFile() As String
        ' Creates the settings folder, so the tests can write the file even on a machine where it
        ' never existed.
        Directory.CreateDirectory(Path.GetDirectoryName(New FileInfo(clsSettings.SettingsFile).FullName))
        Return If(File.Exists(clsSettings.SettingsFile), File.ReadAllText(clsSettings.SettingsFile), Nothing)
    End Function

    Private Shared Sub RestoreSettingsFile(saved As String)
        ' Deletes the file when there was none before; otherwise writes the old text back.
        If saved Is Nothing Then File.Delete(clsSettings.SettingsFile) Else File.WriteAllText(clsSettings.SettingsFile, saved)
    End Sub
End Class
