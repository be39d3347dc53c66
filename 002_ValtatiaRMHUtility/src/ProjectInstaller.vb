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

End Class
