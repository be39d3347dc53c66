' Valtatia.Logging, written for the service (RMHUtilityService, clsEDIFileImportingHelper): a service has no
' console, so each entry is one timestamped line appended to log.txt beside settings.xml.
Namespace Global.Valtatia.Logging
    Public NotInheritable Class Log
        Private Shared ReadOnly s_objLock As New Object

        Public Shared ReadOnly Property LogFile As String
            Get
                Return IO.Path.Combine(IO.Path.GetDirectoryName(Valtatia.RMHUtility.clsSettings.SettingsFile), "log.txt")
            End Get
        End Property

        Public Shared Sub LogInfo(strMessage As String)
            Write("INFO", strMessage)
        End Sub

        Public Shared Sub LogError(strMessage As String)
            Write("ERROR", strMessage)
        End Sub

        Private Shared Sub Write(strLevel As String, strMessage As String)
            SyncLock s_objLock
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(LogFile))
                IO.File.AppendAllText(LogFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & strLevel & " " & strMessage & Environment.NewLine)
            End SyncLock
        End Sub
    End Class
End Namespace
