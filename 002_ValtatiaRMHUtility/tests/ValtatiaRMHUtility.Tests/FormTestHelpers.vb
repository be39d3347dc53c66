Imports System.Windows.Forms
Imports System.Reflection

''' <summary>
''' Test helper: answers the message boxes that a form action shows (Mono's MessageBox form), keeping their texts.
''' </summary>
Friend Class MessageBoxWatcher
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private WithEvents m_timer As New Timer With {.Interval = 100, .Enabled = True}

    Private Sub m_timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
    End Sub
End Class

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
