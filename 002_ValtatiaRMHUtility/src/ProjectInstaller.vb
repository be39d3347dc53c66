Imports System.Configuration.Install

Public Class ProjectInstaller

    ''' <summary>
    ''' InitializeComponent must run here so the process and service installers are in Installers
    ''' when the install tool runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ServiceInstaller registers assemblypath as the service's command line (quoting it only when it holds no quote);
    ''' "-s" makes Main start the service.
    ''' </summary>
    Protected Overrides Sub OnBeforeInstall(ByVal savedState As System.Collections.IDictionary)
        Context.Parameters("assemblypath") = """" & Context.Parameters("assemblypath") & """ -s"
        MyBase.OnBeforeInstall(savedState)
    End Sub

End Class
