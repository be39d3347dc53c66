Imports System.Windows.Forms

' Test helpers: clicks on the Infragistics replacement's ribbon buttons and left-menu buttons.
Friend Module FormTestHelpers
    ''' <summary>Clicks the ribbon button with this caption, as a user would.</summary>
    Public Sub ClickTool(dockArea As Control, caption As String)
        dockArea.Controls.OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.OfType(Of ToolStripItem)()).First(Function(i) i.Text = caption).PerformClick()
    End Sub

    ''' <summary>Clicks the first button with this text anywhere inside the control (e.g. a left-menu item or group).</summary>
    Public Sub ClickButton(parent As Control, text As String)
        Dim found = FindButton(parent, text)
        If found Is Nothing Then Throw New InvalidOperationException("No button '" & text & "'")
        found.PerformClick()
    End Sub

    Private Function FindButton(parent As Control, text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then Return DirectCast(c, Button)
            Dim inner = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function
End Module
