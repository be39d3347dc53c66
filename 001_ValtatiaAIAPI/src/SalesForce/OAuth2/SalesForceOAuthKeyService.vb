' Keeps one set of Salesforce OAuth tokens in memory and mirrors them as JSON in a user, domain
' and assembly scoped isolated storage file. The constructor takes the file name and loads it at
' once. The property getter only returns the cached object, while the setter replaces it and
' rewrites the file, so every assignment persists. SalesForceOAuthTokens maps the snake_case JSON
' keys to its properties for both loading and saving.
Imports System.IO
Imports System.IO.IsolatedStorage
Imports Newtonsoft.Json


Namespace SalesForce.OAuth2
    Public Class SalesForceOAuthKeyService
        Implements ISalesForceOAuthKeyService

        Const DEFAULT_TOKEN_FILE As String = "SalesForceTokens.json"
        ''' <summary>
        ''' The constructor replaces this default with the name passed in.
        ''' </summary>
        Dim m_strTokensFile As String = DEFAULT_TOKEN_FILE
        ''' <summary>
        ''' Stays Nothing until a file is read or the property is assigned.
        ''' </summary>
        Dim m_tokens As SalesForceOAuthTokens = Nothing

        Private Sub ReadFromFile()
            Try
                Using isfile = IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or IsolatedStorageScope.Assembly, Nothing, Nothing)
                ' FileMode.Open throws FileNotFoundException when no token file exists yet, which
                ' the Catch below handles.
                Using isofilestream As New IsolatedStorageFileStream(m_strTokensFile,
                                                                 FileMode.Open,
                                                                 FileAccess.Read,
                                                                 FileShare.Read)
                    Using reader As StreamReader = New StreamReader(isofilestream)
                        m_tokens = JsonConvert.DeserializeObject(Of SalesForceOAuthTokens)(reader.ReadToEnd())
                        reader.Close()
                    End Using
                    isfile.Dispose()
                    isfile.Close()
                End Using
                End Using
            Catch ex As FileNotFoundException
                ' Goes through the property setter, so a missing file is created holding the JSON
                ' text null, which later reads back as Nothing. Other exceptions, such as
                ' malformed JSON, are not caught and escape the constructor.
                OAuthResponse = Nothing
            End Try
        End Sub

        Private Sub SaveToFile()
            Using isfile = IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or IsolatedStorageScope.Assembly, Nothing, Nothing)
                Using isolatedStorageFileStream As New IsolatedStorageFileStream(m_strTokensFile, FileMode.OpenOrCreate, FileAccess.Write, isfile)
                    ' OpenOrCreate keeps existing bytes, so without truncation a shorter new JSON
                    ' text would leave trailing characters from the old one.
                    isolatedStorageFileStream.SetLength(0) ' Empty the read contents
                    Using writer As StreamWriter = New StreamWriter(isolatedStorageFileStream)
                        writer.Write(JsonConvert.SerializeObject(m_tokens))
                        writer.Close()
                    End Using
                End Using
                isfile.Dispose()
                isfile.Close()
            End Using
        End Sub

        Public Sub New(strTokenFileName As String)
            m_strTokensFile = strTokenFileName
            ReadFromFile()
        End Sub

        Public Property OAuthResponse As SalesForceOAuthTokens Implements ISalesForceOAuthKeyService.OAuthResponse
            Get
                Return m_tokens
            End Get
            Set(value As SalesForceOAuthTokens)
                ' The cache is updated before writing, so it already holds the new value if
                ' SaveToFile then throws.
                m_tokens = value
                SaveToFile()
            End Set
        End Property

    End Class

    ''' <summary>
    ''' JsonProperty attributes tie each property to its snake_case JSON key; IssuedAt is kept as
    ''' the raw string, not parsed into a date.
    ''' </summary>
    Public Class SalesForceOAuthTokens


        <JsonProperty("access_token")>
        Public Property AccessToken As String
        <JsonProperty("instance_url")>
        Public Property InstanceUrl As String
        <JsonProperty("id")>
        Public Property ID As String
        <JsonProperty("token_type")>
        Public Property TokenType As String
        <JsonProperty("issued_at")>
        Public Property IssuedAt As String
        <JsonProperty("signature")>
        Public Property Signature As String

    End Class
End Namespace
