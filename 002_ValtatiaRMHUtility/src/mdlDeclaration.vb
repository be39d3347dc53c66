Imports System.Windows.Forms


Friend Module mdlDeclaration
    ''' <summary>
    ''' Empty until LoadConfigurations fills it at startup.
    ''' </summary>
    Public g_strConnectionString As String = ""
End Module
