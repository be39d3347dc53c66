' Keeps one ProDoc token set as JSON in an isolated storage file scoped to user, domain and
' assembly. The constructor loads the file. Setting OAuthResponse stamps an absolute UTC expiry
' from ExpiresIn and rewrites the file at once. IsExpired compares that stamp with the clock.
Imports System.IO
Imports System.IO.IsolatedStorage
Imports Newtonsoft.Json

Namespace ProDoc.OAuth2
Public Class ProDocOAuthKeyService
    Implements IProDocOAuthKeyService


    ''' <summary>
    ''' Default name only; the constructor replaces it before the first read.
    ''' </summary>
    Private m_strTokensFile As String = "ProDocTokens.json"
    Private m_tokens As ProDocOAuthTokens = Nothing
    Private Sub ReadFromFile()
        Try
            ' Only a missing file is caught below; any other storage or JSON error propagates out
            ' of the constructor.
            Using storageFile As IsolatedStorageFile = IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or IsolatedStorageScope.Assembly, Nothing, Nothing)
            Using isoStream As New IsolatedStorageFileStream(m_strTokensFile, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using reader As New IO.StreamReader(isoStream)
                    m_tokens = JsonConvert.DeserializeObject(Of ProDocOAuthTokens)(reader.ReadToEnd)
                    reader.Close()
                End Using
                storageFile.Dispose()
                storageFile.Close()
            End Using
            End Using
        Catch ex As IO.FileNotFoundException

            ' Assigning through the property instead of the field also runs SaveToFile, so a
            ' missing file gets created holding JSON null.
            OAuthResponse = Nothing
        End Try
    End Sub

    Private Sub SaveToFile()
        Using storageFile As IsolatedStorageFile = IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or IsolatedStorageScope.Assembly, Nothing, Nothing)
            ' Obtain a IsolatedStorageStream object using an IsolatedStorageFile object. 
            Using isoStream As New IsolatedStorageFileStream(m_strTokensFile, FileMode.OpenOrCreate, FileAccess.Write, storageFile)
                ' Delete data when the file is opened.
                isoStream.SetLength(0)

                Using writer As New IO.StreamWriter(isoStream)
                    writer.Write(JsonConvert.SerializeObject(m_tokens))
                    writer.Close()
                End Using
            End Using
            storageFile.Dispose()
            storageFile.Close()
        End Using
    End Sub

    Sub New(strTokenFileName As String)
        m_strTokensFile = strTokenFileName

        ' Loading here means OAuthResponse reflects the stored tokens as soon as the object
        ' exists.
        ReadFromFile()
    End Sub

    ''' <summary>
    ''' Get the last saved oauth tokens.  Returns nothing if not logged in yet
    ''' </summary>
    ''' <returns></returns>
    Public Property OAuthResponse As ProDocOAuthTokens Implements IProDocOAuthKeyService.OAuthResponse
        Get
            Return m_tokens
        End Get
        Set(value As ProDocOAuthTokens)
            m_tokens = value
            If m_tokens IsNot Nothing Then
                Try
                    ' For example, ExpiresIn of 3600 gives an expiry one hour after this set. A
                    ' value too large for AddSeconds falls to the catch, which stamps the current
                    ' time so the tokens read as already expired.
                    m_tokens.ExpiresAtUtc = DateTime.UtcNow.AddSeconds(m_tokens.ExpiresIn)
                Catch ex As Exception
                    m_tokens.ExpiresAtUtc = DateTime.UtcNow
                End Try
            End If
            ' Runs even for Nothing, so clearing the tokens writes null to the file, which reloads
            ' as Nothing.
            SaveToFile()
        End Set
    End Property

    ''' <summary>
    ''' Check if the last AuthKey has expired
    ''' </summary>
    Public ReadOnly Property IsExpired As Boolean Implements IProDocOAuthKeyService.IsExpired
        Get
            If m_tokens IsNot Nothing Then
                ' Reports expired five minutes before ExpiresAtUtc: tokens expiring at 11:00 report
                ' expired after 10:55.
                If Date.Compare(Date.UtcNow, m_tokens.ExpiresAtUtc.AddMinutes(-5)) > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' Having no tokens counts as not expired, so callers must test OAuthResponse for
                ' Nothing separately.
                Return False
            End If
        End Get
    End Property


End Class
End Namespace
