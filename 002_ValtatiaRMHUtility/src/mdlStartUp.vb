' Starts the program: it enables TLS 1.2, builds the shared connection string from g_AppSettings
' and tries a database upgrade. It then runs either as a service when the -s argument is present,
' or as the windowed application otherwise. An upgrade failure is only logged, and any other
' startup error ends in a message box.
Imports System.Windows.Forms

Module mdlStartUp

    Private Sub LoadConfigurations()
        g_strConnectionString = clsMethods.BuildConnectionString(g_AppSettings.RMHSQLUseWindowAuth, g_AppSettings.RMHSQLServerName, _
                g_AppSettings.RMHSQLDBName, g_AppSettings.RMHSQLConnectionTimeOut, _
                g_AppSettings.RMHSQLUserName, g_AppSettings.RMHSQLUserPass)
    End Sub

    Public Sub ApplicationMain()
        Application.Run(New frmMain)
    End Sub

    Public Sub ServiceMain()
        ' Hands the service to the service host (the Windows service manager, or mono-service).
        System.ServiceProcess.ServiceBase.Run(New RMHUtilityService())
    End Sub

    Public Sub Main()
        Try
            ' The Or keeps whatever protocols were already enabled and adds TLS 1.2 to them.
            Net.ServicePointManager.SecurityProtocol = Net.ServicePointManager.SecurityProtocol Or _
                Net.SecurityProtocolType.Tls12
            LoadConfigurations()

            Try
                ' This runs after LoadConfigurations because the upgrade uses
                ' g_strConnectionString.
                Dim upgradeInfo = GetUpgradeDatabase()
                DoUpgradeDatabase(g_strConnectionString, upgradeInfo)
            Catch ex As Exception
                ' Logged to log.txt; a failing log write must not stop startup either.
                Try
                    Valtatia.Logging.Log.LogError("Database upgrade failed: " & ex.Message)
                Catch
                End Try
            End Try

            '' add command line
            If My.Application.CommandLineArgs.Contains("-s") Then
                ServiceMain()
            Else
                ApplicationMain()
            End If

        Catch ex As Exception
            ' This catches any startup failure outside the upgrade, including failures while
            ' running the service or the form.
            MessageBox.Show(ex.Message, "Error")
        End Try

    End Sub

End Module
