' Runs a Windows service that imports on a fixed schedule. OnStart reads the interval from
' g_AppSettings, creates the importing helper, then creates and starts a timer. Each Elapsed tick
' calls ImportWO on that helper and logs any exception. OnStop disables and closes the timer.
' LoadConfiguration must run before the timer is built, because the interval is read from the
' field it sets.
Imports System.Threading
Imports Valtatia.Logging

Public Class RMHUtilityService
    Dim m_intScheduleIntervalInSecond As Integer = 60
    Dim m_clsImporting As clsEDIFileImportingHelper
    Private Sub LoadConfiguration()
        Me.m_intScheduleIntervalInSecond = g_AppSettings.EDIScheduleIntervalInSecond
    End Sub
    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Add code here to start your service. 
        LoadConfiguration()
        Me.m_clsImporting = New clsEDIFileImportingHelper()
        If Me.m_timer Is Nothing Then
            Me.m_timer = New Timers.Timer
            ' The setting is in seconds and Timers.Timer expects milliseconds, so the default of
            ' 60 becomes 60000.
            Me.m_timer.Interval = Me.m_intScheduleIntervalInSecond * 1000
            Me.m_timer.Enabled = True
        End If
        Log.LogInfo("Valtatia - RMH Utility Service has been started.")

    End Sub

    Protected Overrides Sub OnStop()
        ' Add code here to perform any tear-down necessary to stop your service. 
        Try
            If Me.m_timer IsNot Nothing Then
                Me.m_timer.Enabled = False
                Me.m_timer.Close()
            End If
        Catch ex As Exception
        End Try
        Log.LogInfo("Valtatia - RMH Utility Service has been stopped.")

    End Sub
    Private WithEvents m_timer As System.Timers.Timer

    Private Sub m_timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles m_timer.Elapsed
        Dim str_err As String
        Try
            ' The timer is paused while ImportWO runs so a slow import cannot overlap the next
            ' tick. Finally re-enables it even after an exception, so the schedule survives a
            ' failed run. Re-enabling restarts the count, so the interval is measured from the end
            ' of each run.
            Me.m_timer.Enabled = False
            Me.m_clsImporting.ImportWO()
        Catch ex As Exception
            str_err = "Valtatia - RMH Utility m_Timer_Elapsed Error: " & ex.Message
            Log.LogError(str_err)
        Finally
            Me.m_timer.Enabled = True
        End Try

    End Sub
End Class
