' Stand-in replacement for Infragistics.Win.Misc.UltraSplitter: a WinForms Splitter docked left that resizes the control docked before it.
Namespace Win.Misc
    Public Class UltraSplitter
        Inherits Splitter
        Public Property RestoreExtent As Integer
    End Class
End Namespace
