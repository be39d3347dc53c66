' The tests share the program's global state (g_strConnectionString, g_AppSettings, the settings file), so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A test class that inherits this works on its own settings in each test; the program's are put back afterwards.</summary>
Public MustInherit Class OwnSettings
    Implements IDisposable
    Private ReadOnly m_savedSettings As clsSettings = g_AppSettings

    Protected Sub New()
        g_AppSettings = New clsSettings
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        g_AppSettings = m_savedSettings
    End Sub
End Class
