' Runs the Xero OAuth2 sign-in in an embedded WebView2 window and keeps the resulting tokens in
' isolated storage. clsXeroOAuth2 puts a random state and a fixed scope on the XeroConfiguration
' and builds the login URI with XeroClient. It shows that URI in a modal form that closes itself
' once the URL reaches a code or error page, then takes the code from the final URL. GetTokens
' exchanges that code for tokens, and RefreshTokens and GetConnections pass an existing token set
' back to XeroClient. clsXeroOAuthKeyService loads a token set from a named isolated-storage file
' when it is constructed and rewrites that file each time OAuthResponse is assigned.
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.IO
Imports System.Net.Http
Imports System.Windows.Forms
Imports System.Text
Imports System.Web
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Xero.NetStandard.OAuth2.Client
Imports Xero.NetStandard.OAuth2.Config
Imports Xero.NetStandard.OAuth2.Models
Imports Xero.NetStandard.OAuth2.Token
Imports System.IO.IsolatedStorage
Imports System.Collections.Generic
Imports System.Threading.Tasks
Imports System.Threading

Public Class clsXeroOAuth2

    ''' <summary>
    ''' Length of the state string GenerateStateCode builds, one character per random byte.
    ''' </summary>
    Private Const STATE_CODE_SIZE As Integer = 16

    ''' <summary>
    ''' Exactly 64 characters, so a byte masked with &amp;H3F (0 to 63) always lands on a valid
    ''' index and every character can be picked.
    ''' </summary>
    Private Const STATE_CODE_CHARS As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ123456789-~`"

    Private Class HttpClientFactory
        Implements IHttpClientFactory

        ''' <summary>
        ''' Each call returns a new HttpClient, and the name argument is ignored.
        ''' </summary>
        Public Function CreateClient(name As String) As HttpClient Implements IHttpClientFactory.CreateClient
            Return New HttpClient()
        End Function
    End Class

    Private m_eEncoding As New UTF8Encoding(False)
    Private m_acConfig As XeroConfiguration
    Private m_XeroClient As XeroClient

    ''' <summary>
    ''' Overwrites State and Scope on the caller's configuration object before XeroClient is created
    ''' from it, so the client and the caller's object both carry these values.
    ''' </summary>
    Public Sub New(ByVal objXeroConfigure As XeroConfiguration)

        Dim strStateCode As String

        ' Generate a random state code
        strStateCode = GenerateStateCode()
        objXeroConfigure.State = strStateCode
        objXeroConfigure.Scope = "accounting.transactions accounting.contacts " &
                                 "accounting.settings accounting.attachments " &
                                 "offline_access"
        ' Initialise the Xero OAuth Client
        m_acConfig = objXeroConfigure
        m_XeroClient = New XeroClient(objXeroConfigure)

    End Sub

    ''' <summary>
    ''' Asks XeroClient for the login URI and returns whatever ShowLoginForm takes from the final
    ''' page URL, which may be Nothing.
    ''' </summary>
    Public Function GetAuthorizationCode(Optional wwParent As IWin32Window = Nothing) As String

        Dim strLoginUri As String

        strLoginUri = m_XeroClient.BuildLoginUri()
        Return ShowLoginForm(strLoginUri, wwParent)

    End Function

    Private Function GenerateStateCode() As String

        Dim abRandom As Byte() = New Byte(STATE_CODE_SIZE - 1) {}
        Dim nIndex As Integer
        Dim sbStateCode As New StringBuilder()

        ' Generate the random sequence
        Using rngCrypto As New RNGCryptoServiceProvider()

            rngCrypto.GetBytes(abRandom)
        End Using

        ' Use the random sequence to choose characters randomly
        For nIndex = 0 To abRandom.Length - 1

            ' Keeps only the low six bits of each byte. Example: byte 197 (binary 11000101) And 63
            ' gives 5, which picks 'f'.
            sbStateCode.Append(STATE_CODE_CHARS.Chars(abRandom(nIndex) And &H3F))
        Next

        Return sbStateCode.ToString()

    End Function

    Private Function ExtractAuthenticationCode(ByVal uUri As Uri) As String

        Dim strAuthenticationCode As String

        ' Ensure the segments are present before attempting to use them
        '
        strAuthenticationCode = Nothing
        ' With fewer than four segments there is no code position, and Nothing is returned.
        If uUri.Segments.Length >= 4 Then

            strAuthenticationCode = Uri.UnescapeDataString(uUri.Segments(3))
            If strAuthenticationCode.EndsWith("/") Then

                strAuthenticationCode = strAuthenticationCode.Substring(0, strAuthenticationCode.Length - 1)
            End If
        End If

        Return strAuthenticationCode

    End Function

    ''' <summary>
    ''' The lambda given to clsStaThread.Run writes the code into the captured local, and that local
    ''' is returned after the Using block.
    ''' </summary>
    Private Function ShowLoginForm(strUrl As String, Optional wwParent As IWin32Window = Nothing) As String

        Dim strAuthenticationCode As String = Nothing

        Using Thread As New clsStaThread()

            Thread.Run(
                Sub()

                    ' Without WebView2 no login window is shown. clsMethods.ShowWebView2Download
                    ' is called instead, and the result stays Nothing.
                    If clsMethods.IsWebView2Installed Then

                        Using popupWebview As New Form()

                            Dim webView2Control As New Microsoft.Web.WebView2.WinForms.WebView2()
                            webView2Control.Source = New Uri(strUrl)
                            webView2Control.Dock = DockStyle.Fill
                            ' The handler closes this form when navigation reaches a code or error
                            ' URL, which ends ShowDialog below.
                            AddHandler webView2Control.SourceChanged, AddressOf webview2Control_SourceChanged
                            popupWebview.Controls.Add(webView2Control)
                            popupWebview.Size = New Size(800, 600)
                            popupWebview.StartPosition = FormStartPosition.CenterParent
                            ' Returns when the form closes, whether the handler closed it or the
                            ' user did. In both cases the last Source is inspected.
                            popupWebview.ShowDialog(wwParent)

                            ' A page whose URL contains "?error=" yields no code, leaving the
                            ' result Nothing.
                            If Not webView2Control.Source.AbsoluteUri.Contains("?error=") Then
                                strAuthenticationCode = ExtractAuthenticationCode(webView2Control.Source)
                            End If

                        End Using

                    Else
                        clsMethods.ShowWebView2Download(wwParent)
                    End If

                End Sub)

        End Using

        Return strAuthenticationCode

    End Function
    Private Sub webview2Control_SourceChanged(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2SourceChangedEventArgs)
        Dim webView = TryCast(sender, Microsoft.Web.WebView2.WinForms.WebView2)
        Dim popupForm = TryCast(webView.Parent, Form)
        ' Either marker ends the dialog: '/code/' marks the URL that ExtractAuthenticationCode
        ' reads, and '?error=' marks an error page.
        If webView.Source.AbsoluteUri.Contains("/code/") Or webView.Source.AbsoluteUri.Contains("?error=") Then
            ' Авторизация завершена, закрываем форму
            If popupForm.InvokeRequired Then
                popupForm.BeginInvoke(Sub()
                                          popupForm.Close()
                                      End Sub)
            Else
                popupForm.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the login window, checks the returned code and exchanges it through XeroClient. A
    ''' closed window or an error page ends in an exception for the awaiting caller.
    ''' </summary>
    Public Async Function GetTokens(Optional wwParent As IWin32Window = Nothing) As Task(Of XeroOAuth2Token)

        Dim strAuthenticationCode As String = ""
        Dim objTokenResult As IXeroToken

        Try

            strAuthenticationCode = Me.GetAuthorizationCode(wwParent)

            ' Authentication code should be 22 chars long
            If strAuthenticationCode Is Nothing OrElse strAuthenticationCode.Trim.Length < 20 Then
                ' Reached for Nothing, or for a code shorter than 20 characters after trimming.
                Throw New Exception("Unable to get Authorisation Code!")
            End If

            ' Exchange the authentication code for the tokens
            objTokenResult = Await m_XeroClient.RequestAccessTokenAsync(strAuthenticationCode)

            ' The interface result is cast to the concrete XeroOAuth2Token type, which is the type
            ' clsXeroOAuthKeyService stores.
            Return CType(objTokenResult, XeroOAuth2Token)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Hands an existing token set to XeroClient for renewal and returns the new set as
    ''' XeroOAuth2Token.
    ''' </summary>
    Public Async Function RefreshTokens(objOAuthTokens As XeroOAuth2Token) As Task(Of XeroOAuth2Token)

        Dim objTokenResult As IXeroToken

        Try

            objTokenResult = Await m_XeroClient.RefreshAccessTokenAsync(objOAuthTokens)

            Return CType(objTokenResult, XeroOAuth2Token)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Returns the tenants that XeroClient reports for this token set.
    ''' </summary>
    Public Async Function GetConnections(objOAuthTokens As XeroOAuth2Token) As Task(Of List(Of Tenant))

        Try

            Return Await m_XeroClient.GetConnectionsAsync(objOAuthTokens)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

End Class

''' <summary>
''' Keeps one XeroOAuth2Token in memory and mirrors it to a JSON file in isolated storage. The file
''' name is given at construction.
''' </summary>
Public Class clsXeroOAuthKeyService
    Implements clsXeroIOAuthKeyService

    ''' <summary>
    ''' The constructor replaces this value before any read or write.
    ''' </summary>
    Private m_strTokensFile As String = "XeroTokens.json"
    Private m_tokens As XeroOAuth2Token = Nothing

    ''' <summary>
    ''' Loads the token file and deserializes it into m_tokens. Only a missing file is caught, so
    ''' other I/O or JSON errors reach the constructor's caller.
    ''' </summary>
    Private Sub ReadFromFile()
        Try

            Dim strJsonStr As String

            Using storeFile = IsolatedStorageFile.GetStore(
                IsolatedStorageScope.User Or
                IsolatedStorageScope.Domain Or
                IsolatedStorageScope.Assembly, Nothing, Nothing)

            Using streamInner As New IsolatedStorageFileStream(m_strTokensFile, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using reader = New StreamReader(streamInner)
                    strJsonStr = reader.ReadToEnd()
                    m_tokens = JsonConvert.DeserializeObject(Of XeroOAuth2Token)(strJsonStr)
                    reader.Close()
                End Using
                storeFile.Dispose()
                storeFile.Close()
            End Using
            End Using

        Catch fileEx As FileNotFoundException

            ' This assigns through the property, not the field, so SaveToFile also runs and a
            ' missing file is created holding JSON null.
            OAuthResponse = Nothing

        End Try
    End Sub

    Private Sub SaveToFile()

        Using storeFile = IsolatedStorageFile.GetStore(
            IsolatedStorageScope.User Or
            IsolatedStorageScope.Domain Or
            IsolatedStorageScope.Assembly, Nothing, Nothing)

            Using streamInner As New IsolatedStorageFileStream(m_strTokensFile, FileMode.OpenOrCreate, FileAccess.Write, storeFile)
                ' OpenOrCreate keeps the old bytes, so the file is truncated first. Otherwise a
                ' shorter JSON text would leave the tail of the previous content behind.
                streamInner.SetLength(0)
                Using objWriter = New StreamWriter(streamInner)
                    objWriter.Write(JsonConvert.SerializeObject(m_tokens))
                    objWriter.Close()
                End Using
            End Using
            storeFile.Dispose()
            storeFile.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Tokens are loaded right away, so OAuthResponse reflects the stored file as soon as the
    ''' object exists.
    ''' </summary>
    Public Sub New(ByVal strTokenFileName As String)
        m_strTokensFile = strTokenFileName
        ReadFromFile()
    End Sub

    ''' <summary>
    ''' The getter returns the cached object. The setter replaces it and writes the file on every
    ''' assignment, including Nothing.
    ''' </summary>
    Public Property OAuthResponse As XeroOAuth2Token Implements clsXeroIOAuthKeyService.OAuthResponse
        Get
            Return m_tokens
        End Get

        Set(ByVal value As XeroOAuth2Token)
            m_tokens = value
            SaveToFile()
        End Set
    End Property

    Public ReadOnly Property IsExpired As Boolean Implements clsXeroIOAuthKeyService.IsExpired
        Get
            If m_tokens IsNot Nothing Then
                ' Treats the token as expired five minutes early. Example: if ExpiresAtUtc is
                ' 10:00, the result is True at any moment after 09:55.
                Return (DateTime.UtcNow > m_tokens.ExpiresAtUtc.AddMinutes(-5))
            Else
                ' With no token loaded the result is False, so an empty store is not reported as
                ' expired.
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Lists every directory under the pattern's folder, depth first, each path relative to that
    ''' folder. Example: with root folders A and B, where A contains C, the result is A, A/C, B.
    ''' </summary>
    Private Function GetAllDirectories(pattern As String, storeFile As System.IO.IsolatedStorage.IsolatedStorageFile) As List(Of String)

        Dim parentDirectory As String = System.IO.Path.GetDirectoryName(pattern)
        If Not (parentDirectory = "") Then
            parentDirectory &= "/"
        End If

        Dim returnDirectories As List(Of String) = New List(Of String)(storeFile.GetDirectoryNames(pattern))

        Dim i As Integer = 0

        While (i < returnDirectories.Count)

            Dim subDirectory = returnDirectories(i) & "/"
            Dim drilldown = GetAllDirectories(parentDirectory & subDirectory & "*", storeFile)

            For nDrill As Integer = 0 To drilldown.Count - 1

                drilldown(nDrill) = subDirectory & drilldown(nDrill)

            Next

            ' Children are inserted right after their parent, and i skips past them so they are
            ' not expanded again. The recursive call has already added their own children.
            returnDirectories.InsertRange(i + 1, drilldown)

            i += drilldown.Count

            i += 1

        End While

        Return returnDirectories

    End Function

    ''' <summary>
    ''' Collects files that match the pattern at the root, plus files with the same name pattern in
    ''' every subdirectory, each returned with its relative path.
    ''' </summary>
    Private Function GetAllFiles(pattern As String, storeFile As System.IO.IsolatedStorage.IsolatedStorageFile) As List(Of String)

        ' Only the file-name part of the pattern is reused for subdirectories, and the directory
        ' walk below always starts at the store root.
        Dim fileName = System.IO.Path.GetFileName(pattern)

        Dim returnFiles As List(Of String) = New List(Of String)(storeFile.GetFileNames(pattern))

        Dim directoryList As List(Of String) = GetAllDirectories("*", storeFile)

        For Each subDirectory In directoryList

            Dim subDirectoryFiles As String() = storeFile.GetFileNames(subDirectory & "/" & fileName)

            For Each subFile In subDirectoryFiles

                returnFiles.Add(subDirectory & "/" & subFile)

            Next

        Next

        Return returnFiles

    End Function

End Class
