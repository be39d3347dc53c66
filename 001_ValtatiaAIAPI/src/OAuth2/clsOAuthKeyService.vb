' Holds the current OAuth token set and keeps it in a per-user isolated-storage file named by the
' constructor. The constructor loads the file once, and each assignment to OAuthResponse replaces
' the held tokens and rewrites the file at once. Each read recomputes HasExpired from ReceivedTime
' and ExpiresIn. OAuthTokens is the JSON shape shared by the token server replies and the stored
' file.
Imports System.IO.IsolatedStorage
Imports System.IO
Imports Newtonsoft.Json

Namespace OAuth2

Public Class clsOAuthKeyService

    Implements IOAuthKeyService

    ''' <summary>
    ''' Default file name, replaced by the constructor argument before any read.
    ''' </summary>
    Private m_strTokensFile As String = "Tokens.json"
    Private m_tokens As OAuthTokens = Nothing

    ''' <summary>
    ''' Loads the stored tokens into m_tokens; a missing file is handled by storing Nothing.
    ''' </summary>
    Private Sub ReadFromFile()
        Try
            Using isoStore As IsolatedStorageFile = IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or IsolatedStorageScope.Assembly, Nothing, Nothing)
            Using isoStream As New IsolatedStorageFileStream(m_strTokensFile, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using reader As StreamReader = New StreamReader(isoStream)
                    m_tokens = JsonConvert.DeserializeObject(Of OAuthTokens)(reader.ReadToEnd)
                    reader.Close()
                End Using
                isoStore.Dispose()
                isoStore.Close()
            End Using
            End Using
        Catch ex As FileNotFoundException
            ' Going through the property setter writes the serialized Nothing, the text null, to
            ' the file, so the next start finds a file and reads back Nothing.
            OAuthResponse = Nothing
        End Try
    End Sub
    Private Sub SaveToFile()
        Using isoStore As IsolatedStorageFile = IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or IsolatedStorageScope.Assembly, Nothing, Nothing)
            Using isoStream As IsolatedStorageFileStream = New IsolatedStorageFileStream(m_strTokensFile, FileMode.OpenOrCreate, FileAccess.Write, isoStore)
                ' OpenOrCreate keeps old content, so truncating first stops a shorter JSON text
                ' from leaving the tail of a longer earlier one.
                isoStream.SetLength(0)
                Using writer As StreamWriter = New StreamWriter(isoStream)
                    writer.Write(JsonConvert.SerializeObject(m_tokens))
                    writer.Close()
                End Using
            End Using
            isoStore.Dispose()
            isoStore.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Loads any stored tokens at once; errors other than a missing file propagate out of the
    ''' constructor.
    ''' </summary>
    Public Sub New(strTokenFileName As String)
        m_strTokensFile = strTokenFileName
        ReadFromFile()
    End Sub
    Public Property OAuthResponse As OAuthTokens Implements IOAuthKeyService.OAuthResponse
        Get
            Dim dtExpireDate As Date
            If m_tokens IsNot Nothing Then
                ' Example: tokens received at 10:00:00 with ExpiresIn 1800 expire at 10:30:00. A
                ' read at 10:30:01 marks them expired, but a read at exactly 10:30:00 does not,
                ' since Compare returns 0.
                dtExpireDate = m_tokens.ReceivedTime.AddSeconds(m_tokens.ExpiresIn)
                If Date.Compare(DateTime.Now, dtExpireDate) > 0 Then
                    ' The flag changes on the held object only; it is saved only when the property
                    ' is next assigned.
                    m_tokens.HasExpired = True
                Else
                    m_tokens.HasExpired = False
                End If
            End If
            Return m_tokens
        End Get
        Set(value As OAuthTokens)
            ' Assigning Nothing also writes the file, storing null.
            m_tokens = value
            SaveToFile()
        End Set
    End Property

End Class

''' <summary>
''' OAuth 2 token model
''' </summary>
Public Class OAuthTokens
    ''' <summary> 
    ''' The OAuth 2 access token.
    ''' </summary>
    <JsonProperty("access_token")>
    Public Property AccessToken As String

    ''' <summary>
    ''' Will be a Bearer token. Used when making calls against our API.
    ''' </summary>
    <JsonProperty("token_type")>
    Public Property TokenType As String

    ''' <summary>
    ''' The OAuth 2 refresh token.
    ''' </summary>
    <JsonProperty("refresh_token")>
    Public Property RefreshToken As String

    ''' <summary>
    ''' Length of time (in seconds) before the access token expires.  The refresh token expires after 60 days, accordint to Xero.
    ''' </summary>
    <JsonProperty("expires_in")>
    Public Property ExpiresIn As Integer

    ''' <summary>
    ''' A space-delimited list of permissions
    ''' </summary>
    <JsonProperty("scope")>
    Public Property Scope As String

    ''' <summary>
    ''' State text sent in the original request.
    ''' </summary>
    <JsonProperty("state")>
    Public Property State As String
    ''' <summary>
    ''' Not part of the server reply: clsOAuth2 sets it after each token request, and it is stored
    ''' in the file under its property name. It anchors the expiry calculation.
    ''' </summary>
    Public Property ReceivedTime As DateTime
    ''' <summary>
    ''' Recomputed by clsOAuthKeyService.OAuthResponse on each read.
    ''' </summary>
    Public Property HasExpired As Boolean
End Class


End Namespace
