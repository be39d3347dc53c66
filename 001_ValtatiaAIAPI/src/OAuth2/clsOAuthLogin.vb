' Opens an OAuth authorization page in a WebBrowser control inside a modal form, then returns the
' authorization code found in the final page. GetAuthorizationCode builds the URL from a
' clsApiConfiguration. A DocumentTitleChanged handler closes the form once the page text contains
' 'code='. ExtractSubstring then cuts the code out of that page's HTML.
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Web
Imports System.Windows.Forms

Namespace OAuth2
Public Class clsOAuthLogin 'Класс для авторизации через Xero

    Public Function GetAuthorizationCode(config As clsApiConfiguration) As String
        Dim AuthorizationCode As String = Nothing
        Using Thread As New clsStaThread()
            Thread.Run(
                Sub()
                    Dim strUrl As String = $"{config.OAuthServer}?client_id={config.ClientId}&redirect_uri={HttpUtility.UrlEncode(config.RedirectUrl)}&scope={config.Scope}&state={config.State}&response_type=code"
                    Dim frmLogin As New Form()
                    Dim webB As New WebBrowser()
                    frmLogin.Controls.Add(webB)
                    webB.Dock = DockStyle.Fill
                    AddHandler webB.DocumentTitleChanged, AddressOf webB_DocumentTitleChanged
                    webB.Navigate(strUrl)
                    frmLogin.Size = New Size(800, 600)
                    frmLogin.ShowDialog()
                    ' After the dialog closes, the code is the text between the first 'code=' and
                    ' the next '<' in the page HTML, and the function returns it.
                    AuthorizationCode = ExtractSubstring(webB.DocumentText, "code=", "<")
                    frmLogin.Dispose()
                End Sub)
        End Using
        Return AuthorizationCode

    End Function



    Private Sub webB_DocumentTitleChanged(sender As Object, e As EventArgs)
        Dim webB = TryCast(sender, WebBrowser)
        Dim popupForm = TryCast(webB.Parent, Form)
        ' Closing the form ends ShowDialog in GetAuthorizationCode, which then reads this same
        ' DocumentText.
        If webB.DocumentText.Contains("code=") Then
            ' Авторизация завершена, закрываем форму
            popupForm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Example: for 'x code=ab12&lt;/p&gt;' the result is 'ab12'.
    ''' </summary>
    Private Function ExtractSubstring(input As String, startsWith As String, endsWith As String) As String
        ' The lazy match runs from the first start marker to the nearest end marker after it.
        Return Text.RegularExpressions.Regex.Match(input, startsWith & "(.*?)" & endsWith).Groups(1).Value
    End Function
End Class
End Namespace
