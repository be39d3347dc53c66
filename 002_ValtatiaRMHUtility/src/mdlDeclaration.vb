Imports System.Windows.Forms


Friend Module mdlDeclaration
    ''' <summary>
    ''' Empty until LoadConfigurations fills it at startup.
    ''' </summary>
    Public g_strConnectionString As String = ""

    ''' <summary>
    ''' The sort text that may follow ORDER BY: a comma-separated list of column names, each optionally
    ''' followed by ASC or DESC, or nothing.
    ''' </summary>
    Public Const cstrOrderByPattern As String = "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*)?$"
End Module
