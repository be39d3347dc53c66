''' <summary>
''' Tells the user that the WebView2 runtime is needed for the sign-in window (clsMethods.ShowWebView2Download).
''' </summary>
Public Class frmWebView2DownloadRequired
    Inherits Form

    ''' <summary>
    ''' Builds the dialog in code: a fixed border, no minimize or maximize, and centred on its
    ''' parent.
    ''' </summary>
    Public Sub New()
        Text = "WebView2 Runtime Required"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 130)
        Dim lblMessage As New Label With {
            .Text = "The sign-in window needs the Microsoft Edge WebView2 Runtime, which is not installed." & vbCrLf &
                    "Please install the WebView2 Runtime and try again.",
            .Location = New Point(12, 12), .Size = New Size(396, 60)}
        ' The OK button's DialogResult closes the dialog when it is shown modally, and
        ' AcceptButton below lets Enter press it.
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(333, 90)}
        Controls.Add(lblMessage)
        Controls.Add(btnOK)
        AcceptButton = btnOK
    End Sub
End Class
