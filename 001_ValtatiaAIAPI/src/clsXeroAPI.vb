' Wraps the Xero accounting API so that a caller first loads or obtains OAuth tokens, then sets
' TenantID, then creates or looks up records. Tokens come from ConnectToXero or GetTenants. Both
' read a token store from a JSON file and then either request new tokens or refresh expired ones.
' Every accounting call reads the access token from the shared m_oAuthKeyService and sends it,
' with TenantID, through one AccountingApi instance. Most calls run inside the same retry loop,
' where an ApiException goes to HandleXeroAPIException; that handler sleeps and allows a retry on
' a non-daily 429 rate limit and rethrows everything else. The methods that add attachments read
' local files and upload them against the ID that Xero returned from the create call.
Imports System.Threading
Imports Xero.NetStandard.OAuth2
Imports Xero.NetStandard.OAuth2.Api
Imports Xero.NetStandard.OAuth2.Config
Imports Xero.NetStandard.OAuth2.Model.Accounting
Imports Xero.NetStandard.OAuth2.Client
Imports Xero.NetStandard.OAuth2.Models
Imports System.IO
Imports System.Linq.Expressions
Imports Xero.NetStandard.OAuth2.Token

Public Class clsXeroAPI
    ''' <summary>
    ''' Default token file name; the constructor always replaces it with strTokenFile, whose own
    ''' default is the same name, and ConnectToXero and GetTenants pass it to
    ''' clsXeroOAuthKeyService.
    ''' </summary>
    Private m_strTokensFile As String = "XeroOAuth20Tokens.json"
    ''' <summary>
    ''' Token store that every API method reads the access token from. ConnectToXero and GetTenants
    ''' replace it with a fresh instance loaded from m_strTokensFile. Until one of them runs or the
    ''' property is set, it is Nothing, and any API call fails with a NullReferenceException that
    ''' the retry loops rethrow at once.
    ''' </summary>
    Public m_oAuthKeyService As clsXeroIOAuthKeyService
    ''' <summary>
    ''' Configuration handed to each clsXeroOAuth2 built for token work; only the constructor sets
    ''' it.
    ''' </summary>
    Private m_acConfig As XeroConfiguration
    ''' <summary>
    ''' A single AccountingApi instance serves every create and lookup call in the class.
    ''' </summary>
    Private m_accountingApi As New AccountingApi()

    ''' <summary>
    ''' Lets a caller supply or read the token store directly; the next ConnectToXero or GetTenants
    ''' call overwrites whatever was set here.
    ''' </summary>
    Public Property OAuthKeyService() As clsXeroIOAuthKeyService
        Get
            Return m_oAuthKeyService
        End Get
        Set(ByVal value As clsXeroIOAuthKeyService)
            m_oAuthKeyService = value
        End Set
    End Property

    Private _TenantID As String = ""
    ''' <summary>
    ''' Tenant sent with every tenant-scoped call except GetOrganisations, which uses each Tenant's
    ''' own id instead. It starts as an empty string, so it must be set before records are created
    ''' or looked up.
    ''' </summary>
    Public Property TenantID() As String
        Get
            Return _TenantID
        End Get
        Set(value As String)
            _TenantID = value
        End Set
    End Property

    ''' <summary>
    ''' Decides whether a failed call may be repeated. It returns True only after sleeping out a
    ''' short-term rate limit and throws in every other case, so callers never receive False from
    ''' it.
    ''' </summary>
    Private Function HandleXeroAPIException(ByVal ex As ApiException) As Boolean
        Dim blnRetry As Boolean = False

        ' 429 is the HTTP too-many-requests status; any other error code, such as a validation or
        ' authorisation failure, is rethrown to the caller without a retry.
        If ex.ErrorCode = 429 Then
            ' LimitType is compared in lower case, so "Daily" and "DAILY" both count as the daily
            ' limit, which ends the operation instead of waiting.
            Select Case ex.LimitType.ToLower
                Case "daily"
                    ' too many requests for today
                    Throw ex
                ' Any non-daily limit type is treated as short-lived: the handler waits and
                ' signals a retry.
                Case Else
                    Dim intSLeep As Integer = CInt(ex.RetryAfter)
                    blnRetry = True
                    ' One second is added to RetryAfter, so a RetryAfter of 5 sleeps (5 + 1) *
                    ' 1000 = 6000 ms. Thread.Sleep blocks the calling thread even though the
                    ' callers are Async.
                    Thread.Sleep((intSLeep + 1) * 1000)
            End Select
        Else
            Throw ex
        End If

        Return blnRetry
    End Function

    ''' <summary>
    ''' Same decision as HandleXeroAPIException, except that a 401 error returns False without
    ''' sleeping or throwing. A 401 therefore reaches the caller as a False result rather than as an
    ''' exception.
    ''' </summary>
    Private Function HandleXeroAPIException2(ByVal ex As ApiException) As Boolean
        Dim blnRetry As Boolean = False

        If ex.ErrorCode <> 401 Then
            If ex.ErrorCode = 429 Then
                Select Case ex.LimitType.ToLower
                    Case "daily"
                        ' too many requests for today
                        Throw ex
                    Case Else
                        Dim intSLeep As Integer = CInt(ex.RetryAfter)
                        blnRetry = True
                        Thread.Sleep((intSLeep + 1) * 1000)
                End Select
            Else
                Throw ex
            End If
        End If

        Return blnRetry
    End Function

    ''' <summary>
    ''' Stores the app configuration used for token requests and the path of the JSON token file;
    ''' nothing is loaded and Xero is not contacted until ConnectToXero or GetTenants runs.
    ''' </summary>
    Public Sub New(ByVal objAPIConfig As XeroConfiguration,
                   Optional ByVal strTokenFile As String = "XeroOAuth20Tokens.json")
        m_acConfig = objAPIConfig
        m_strTokensFile = strTokenFile
    End Sub

    ''' <summary>
    ''' Searches the category's already-loaded Options list in memory, comparing names in upper case
    ''' so "north" matches "North". No request is sent, and Find yields Nothing when no option
    ''' matches.
    ''' </summary>
    Public Function GetTrackingOptionByCategory(ByVal objTrackingCategory As TrackingCategory, ByVal strOptionName As String, Optional ByVal intRetry As Integer = 3) As TrackingOption
        Dim objTO As TrackingOption = Nothing
        Dim intAttempt As Integer = 1

        Do
            Try
                objTO = objTrackingCategory.Options.Find(Function(c) c.Name.ToUpper = strOptionName.ToUpper)
            Catch ex As Exception
                ' The test is on the exact type, so only a plain ApiException reaches the
                ' rate-limit handler. Any other exception, including a subclass of ApiException,
                ' is rethrown at once.
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        ' Retry budget: intAttempt starts at 1 and rises on each retry. With the
                        ' default intRetry of 3, retries happen at attempts 1, 2 and 3, so the
                        ' work runs at most four times and the fourth rate-limit failure is
                        ' rethrown. The same budget applies in every retry loop below.
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            ' Reached only when the Try finished without an exception; Continue Do skips this line
            ' to repeat the attempt.
            Exit Do
        Loop

        Return objTO
    End Function

    ''' <summary>
    ''' Makes m_oAuthKeyService hold usable tokens after loading the token file. It runs a full
    ''' token request when no response is stored or blnReLogin is set; otherwise it refreshes the
    ''' stored tokens when forced or expired. The result is always True, and failures surface only
    ''' as exceptions from the token calls.
    ''' </summary>
    Public Async Function ConnectToXero(ByVal blnReLogin As Boolean,
                                        Optional ByVal blnForceRefreshToken As Boolean = False) As Task(Of Boolean)
        Dim oXero As New clsXeroOAuth2(m_acConfig)

        ' Because the file is reloaded on every call, any token store set earlier through
        ' OAuthKeyService is discarded.
        m_oAuthKeyService = New clsXeroOAuthKeyService(m_strTokensFile)
        If m_oAuthKeyService.IsExpired Then
            ' do nothing; do not auto-relogin
        End If

        Dim intWait As Integer = 0
        Do
            ' A missing response or a requested re-login goes straight to GetTokens with no
            ' existing tokens, and the loop ends without checking expiry afterwards.
            If m_oAuthKeyService.OAuthResponse Is Nothing Or blnReLogin Then
                ' there are no Access tokens
                m_oAuthKeyService.OAuthResponse = Await oXero.GetTokens(Nothing)
                Exit Do
            ElseIf blnForceRefreshToken Then
                m_oAuthKeyService.OAuthResponse = Await oXero.RefreshTokens(m_oAuthKeyService.OAuthResponse)
            ElseIf m_oAuthKeyService.IsExpired Then
                m_oAuthKeyService.OAuthResponse = Await oXero.RefreshTokens(m_oAuthKeyService.OAuthResponse)
            End If
            ' If the tokens are still expired after a refresh, the loop waits 2 seconds and tries
            ' again. intWait allows four waits: up to five refresh passes and 8 seconds of waiting
            ' before the method returns True with whatever tokens it has.
            If m_oAuthKeyService.IsExpired And intWait < 4 Then
                intWait += 1
                Await Task.Delay(2000)
            Else
                Exit Do
            End If
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Performs the same token setup as ConnectToXero, but without the expiry wait loop, then asks
    ''' for the tenants these tokens can reach; their ids are what TenantID and GetOrganisations
    ''' expect.
    ''' </summary>
    Public Async Function GetTenants(ByVal blnReLogin As Boolean) As Task(Of List(Of Tenant))
        Dim oXero As New clsXeroOAuth2(m_acConfig)

        m_oAuthKeyService = New clsXeroOAuthKeyService(m_strTokensFile)
        If m_oAuthKeyService.OAuthResponse Is Nothing Or blnReLogin Then
            m_oAuthKeyService.OAuthResponse = Await oXero.GetTokens(Nothing)
        Else
            If m_oAuthKeyService.IsExpired Then
                m_oAuthKeyService.OAuthResponse = Await oXero.RefreshTokens(m_oAuthKeyService.OAuthResponse)
            End If
        End If

        ' GetConnections receives the whole token response, not only the access token.
        Return Await oXero.GetConnections(m_oAuthKeyService.OAuthResponse)
    End Function

    ' Invoices

    Public Async Function ImportInvoices(ByVal objInvoices As Invoices,
                                         Optional ByVal blnSummarizeErrors As Boolean = True,
                                         Optional ByVal intRetry As Integer = 3) As Task(Of Invoices)
        ' Creates the invoices in a single request and returns Xero's response. The
        ' summarize-errors flag is passed through as given.
        Dim intAttempt As Integer = 1

        Do
            Try
                ' A successful call returns straight out of the loop, so the Exit Do below is
                ' reached only if the handler were to return False.
                Return Await m_accountingApi.CreateInvoicesAsync(m_oAuthKeyService.OAuthResponse.AccessToken,
                                                                 Me.TenantID,
                                                                 objInvoices,
                                                                 blnSummarizeErrors)
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop
    End Function

    ''' <summary>
    ''' Creates the invoices, then uploads every file in lstFilePath as an attachment to the first
    ''' invoice in Xero's response only; other invoices in the batch receive none. The invoice is
    ''' created before any file is read, so a missing file or a failed upload throws after the
    ''' invoice already exists in Xero.
    ''' </summary>
    Public Async Function ImportInvoicesWithAttachments(ByVal objInvoices As Invoices,
                                                        ByVal lstFilePath As List(Of String),
                                                        Optional ByVal blnSummarizeErrors As Boolean = True,
                                                        Optional ByVal intRetry As Integer = 3) As Task(Of Invoices)
        Dim intAttempt As Integer = 1

        Do
            Try
                ' The parameter is overwritten with the response so that the invoice ID assigned
                ' by Xero is available for the uploads below.
                objInvoices = Await m_accountingApi.CreateInvoicesAsync(m_oAuthKeyService.OAuthResponse.AccessToken,
                                                                        Me.TenantID,
                                                                        objInvoices,
                                                                        blnSummarizeErrors)
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        ' A missing or empty invoice list in the response skips all uploads and returns the
        ' response as it is.
        If Not objInvoices._Invoices Is Nothing AndAlso objInvoices._Invoices.Count > 0 Then
            Dim oInvoice As Invoice = objInvoices._Invoices(0)

            For Each strFilePath As String In lstFilePath
                Dim objFileInfo As New FileInfo(strFilePath)
                ' The file is read into memory once, outside the retry loop. A retry therefore
                ' re-sends the same bytes, and a read failure propagates without a retry.
                Dim data As Byte() = System.IO.File.ReadAllBytes(strFilePath)
                ' Each file gets a fresh retry budget, so a rate limit on one file does not use up
                ' retries for the next.
                intAttempt = 1

                Do
                    Try
                        ' InvoiceID is nullable, and .Value throws if Xero returned no ID; that
                        ' error is not an ApiException and is rethrown. Only the file name,
                        ' without its directory, becomes the attachment name, and the upload
                        ' response is discarded.
                        Await m_accountingApi.CreateInvoiceAttachmentByFileNameAsync(
                                                            m_oAuthKeyService.OAuthResponse.AccessToken,
                                                            Me.TenantID,
                                                            oInvoice.InvoiceID.Value,
                                                            objFileInfo.Name,
                                                            data)
                    Catch ex As Exception
                        If ex.GetType Is GetType(ApiException) Then
                            If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                                If intAttempt <= intRetry Then
                                    intAttempt = intAttempt + 1
                                    Continue Do
                                Else
                                    Throw ex
                                End If
                            End If
                        Else
                            Throw ex
                        End If
                    End Try
                    Exit Do
                Loop
            Next
        End If

        Return objInvoices
    End Function

    ''' <summary>
    ''' Attaches one local file to an existing invoice by ID and returns Xero's attachment response.
    ''' The file is read before any request, so a missing or unreadable file throws without
    ''' contacting Xero.
    ''' </summary>
    Public Async Function AddAttachmentToInvoice(ByVal guidInvoiceID As Guid,
                                                 ByVal strFilePath As String,
                                                 Optional ByVal intRetry As Integer = 3) As Task(Of Attachments)
        Dim objAttachments As Attachments = Nothing
        Dim intAttempt As Integer = 1

        Dim objFileInfo As New FileInfo(strFilePath)
        Dim data As Byte() = System.IO.File.ReadAllBytes(strFilePath)

        Do
            Try
                objAttachments = Await m_accountingApi.CreateInvoiceAttachmentByFileNameAsync(
                                                        m_oAuthKeyService.OAuthResponse.AccessToken,
                                                        Me.TenantID,
                                                        guidInvoiceID,
                                                        objFileInfo.Name,
                                                        data)
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        Return objAttachments
    End Function

    ''' <summary>
    ''' Uploads each file in list order to the same invoice, each with its own retry budget. Only
    ''' the response for the last file is returned; an empty list returns Nothing without any
    ''' request. A failure partway through leaves the earlier files already attached.
    ''' </summary>
    Public Async Function AddAttachmentsToInvoice(ByVal guidInvoiceID As Guid,
                                                  ByVal lstFilePath As List(Of String),
                                                  Optional ByVal intRetry As Integer = 3) As Task(Of Attachments)
        Dim objAttachments As Attachments = Nothing
        Dim intAttempt As Integer = 1

        For Each strFilePath As String In lstFilePath
            Dim objFileInfo As New FileInfo(strFilePath)
            Dim data As Byte() = System.IO.File.ReadAllBytes(strFilePath)
            intAttempt = 1

            Do
                Try
                    objAttachments = Await m_accountingApi.CreateInvoiceAttachmentByFileNameAsync(
                                                            m_oAuthKeyService.OAuthResponse.AccessToken,
                                                            Me.TenantID,
                                                            guidInvoiceID,
                                                            objFileInfo.Name,
                                                            data)
                Catch ex As Exception
                    If ex.GetType Is GetType(ApiException) Then
                        If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                            If intAttempt <= intRetry Then
                                intAttempt = intAttempt + 1
                                Continue Do
                            Else
                                Throw ex
                            End If
                        End If
                    Else
                        Throw ex
                    End If
                End Try
                Exit Do
            Loop
        Next

        Return objAttachments
    End Function

    ' Credit Notes

    Public Async Function ImportCreditNotes(ByVal objCreditNotes As CreditNotes,
                                            Optional ByVal blnSummarizeErrors As Boolean = True,
                                            Optional ByVal intRetry As Integer = 3) As Task(Of CreditNotes)
        ' Creates the credit notes in one request with the same retry loop and returns Xero's
        ' response directly from inside the loop.
        Dim intAttempt As Integer = 1

        Do
            Try
                Return Await m_accountingApi.CreateCreditNotesAsync(m_oAuthKeyService.OAuthResponse.AccessToken,
                                                                    Me.TenantID,
                                                                    objCreditNotes,
                                                                    blnSummarizeErrors)
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop
    End Function

    ' PurchaseOrders

    Public Async Function ImportPurchaseOrders(ByVal objPOs As PurchaseOrders,
                                               Optional ByVal blnSummarizeErrors As Boolean = True,
                                               Optional ByVal intRetry As Integer = 3) As Task(Of PurchaseOrders)
        ' Creates the purchase orders in one request with the same retry loop and returns Xero's
        ' response directly from inside the loop.
        Dim intAttempt As Integer = 1

        Do
            Try
                Return Await m_accountingApi.CreatePurchaseOrdersAsync(m_oAuthKeyService.OAuthResponse.AccessToken,
                                                                       Me.TenantID,
                                                                       objPOs,
                                                                       blnSummarizeErrors)
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop
    End Function

    ''' <summary>
    ''' Mirrors ImportInvoicesWithAttachments: the purchase orders are created first, the parameter
    ''' is replaced by the response, and every file is attached to the first purchase order in that
    ''' response.
    ''' </summary>
    Public Async Function ImportPurchaseOrdersWithAttachments(ByVal objPOs As PurchaseOrders,
                                                              ByVal lstFilePath As List(Of String),
                                                              Optional ByVal blnSummarizeErrors As Boolean = True,
                                                              Optional ByVal intRetry As Integer = 3) As Task(Of PurchaseOrders)
        Dim intAttempt As Integer = 1

        Do
            Try
                objPOs = Await m_accountingApi.CreatePurchaseOrdersAsync(m_oAuthKeyService.OAuthResponse.AccessToken,
                                                                        Me.TenantID,
                                                                        objPOs,
                                                                        blnSummarizeErrors)
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        ' No purchase orders in the response means no uploads.
        If Not objPOs._PurchaseOrders Is Nothing AndAlso objPOs._PurchaseOrders.Count > 0 Then
            Dim oPO As PurchaseOrder = objPOs._PurchaseOrders(0)

            For Each strFilePath As String In lstFilePath
                Dim objFileInfo As New FileInfo(strFilePath)
                Dim data As Byte() = System.IO.File.ReadAllBytes(strFilePath)
                intAttempt = 1

                Do
                    Try
                        ' PurchaseOrderID.Value throws if Xero returned no ID. Files are read
                        ' outside the retry loop, and each file's upload response is discarded.
                        Await m_accountingApi.CreatePurchaseOrderAttachmentByFileNameAsync(
                                                            m_oAuthKeyService.OAuthResponse.AccessToken,
                                                            Me.TenantID,
                                                            oPO.PurchaseOrderID.Value,
                                                            objFileInfo.Name,
                                                            data)
                    Catch ex As Exception
                        If ex.GetType Is GetType(ApiException) Then
                            If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                                If intAttempt <= intRetry Then
                                    intAttempt = intAttempt + 1
                                    Continue Do
                                Else
                                    Throw ex
                                End If
                            End If
                        Else
                            Throw ex
                        End If
                    End Try
                    Exit Do
                Loop
            Next
        End If

        Return objPOs
    End Function

    ' Manual Journals

    Public Async Function ImportManualJournals(ByVal objManualJournals As ManualJournals,
                                               Optional ByVal blnSummarizeErrors As Boolean = True) As Task(Of ManualJournals)
        ' Unlike the other create methods, this one has no retry loop, so any ApiException,
        ' including a 429 rate limit, goes straight to the caller.
        Return Await m_accountingApi.CreateManualJournalsAsync(m_oAuthKeyService.OAuthResponse.AccessToken,
                                                               Me.TenantID,
                                                               objManualJournals,
                                                               blnSummarizeErrors)
    End Function

    ' ****************************
    ' Tracking Options
    ' ****************************
    Public Async Function GetTrackingCategoryByName(ByVal strName As String,
                                                         Optional ByVal intRetry As Integer = 3) As Task(Of TrackingCategory)
        ' Looks up a tracking category by name through a Xero where filter and returns the first
        ' match, or Nothing when none is found.
        Dim objTC As TrackingCategory = Nothing
        Dim intAttempt As Integer = 1

        Do
            Try
                ' The filter upper-cases the field on the Xero side and the value here, which
                ' makes the match case-insensitive. For example, "Region" becomes
                ' Name.ToUpper()=="REGION".
                Dim OriginalState As String = String.Format("Name.ToUpper()==""{0}""", strName.ToUpper)
                Dim ts = Await m_accountingApi.GetTrackingCategoriesAsync(m_oAuthKeyService.OAuthResponse.AccessToken, Me.TenantID, OriginalState)

                ' When several categories match, only the first in the response is kept.
                If ts._TrackingCategories.Count > 0 Then
                    objTC = ts._TrackingCategories(0)
                End If
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        Return objTC
    End Function

    ''' <summary>
    ''' Creates one option named strOptionName under the given category. TrackingCategoryID.Value
    ''' throws if the category carries no ID, as with one built locally rather than loaded from
    ''' Xero.
    ''' </summary>
    Public Async Function ImportTrackingOption(ByVal objTrackingCategory As TrackingCategory,
                                               ByVal strOptionName As String,
                                               Optional ByVal intRetry As Integer = 3) As Task(Of TrackingOption)
        Dim oTrackingOption As New TrackingOption
        Dim intAttempt As Integer = 1

        Do
            Try
                ' Setting the name inside the loop makes a retry send the same option again.
                oTrackingOption.Name = strOptionName
                Await m_accountingApi.CreateTrackingOptionsAsync(m_oAuthKeyService.OAuthResponse.AccessToken,
                                                                 Me.TenantID,
                                                                 objTrackingCategory.TrackingCategoryID.Value,
                                                                 oTrackingOption)

            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        ' The returned object is the local one, holding only the name. The create call's response
        ' is not read, so the result carries no ID assigned by Xero.
        Return oTrackingOption
    End Function

    ' ****************************
    ' Item
    ' ****************************

    Public Async Function GetItemsByCode(ByVal strCode As String,
                                         Optional ByVal intRetry As Integer = 3) As Task(Of Item)
        ' Finds an item by code with a case-insensitive where filter and returns the first match
        ' or Nothing. For example, "abc-1" becomes Code.ToUpper()=="ABC-1".
        Dim objItem As Item = Nothing
        Dim intAttempt As Integer = 1

        Do
            Try
                Dim OriginalState As String = String.Format("Code.ToUpper()==""{0}""", strCode.ToUpper)
                Dim obj = Await m_accountingApi.GetItemsAsync(m_oAuthKeyService.OAuthResponse.AccessToken, Me.TenantID, where:=OriginalState)

                ' An empty result leaves objItem as Nothing.
                If obj._Items.Count > 0 Then
                    objItem = obj._Items(0)
                End If
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        Return objItem
    End Function

    ' ****************************
    ' Tax Rate
    ' ****************************

    Public Async Function GetTaxRateByName(ByVal strName As String,
                                           Optional ByVal intRetry As Integer = 3) As Task(Of TaxRate)
        ' Finds a tax rate by name with the same case-insensitive filter and returns the first
        ' match or Nothing.
        Dim objTR As TaxRate = Nothing
        Dim intAttempt As Integer = 1

        Do
            Try
                Dim OriginalState As String = String.Format("Name.ToUpper()==""{0}""", strName.ToUpper)
                Dim trs = Await m_accountingApi.GetTaxRatesAsync(m_oAuthKeyService.OAuthResponse.AccessToken, Me.TenantID, OriginalState)

                ' An empty result leaves objTR as Nothing.
                If trs._TaxRates.Count > 0 Then
                    objTR = trs._TaxRates(0)
                End If
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        Return objTR
    End Function

    ' ****************************
    ' Organisations
    ' ****************************
    Public Async Function GetOrganisations(ByVal lstTenant As List(Of Tenant),
                                           Optional ByVal intRetry As Integer = 3) As Task(Of List(Of Organisation))
        ' Fetches the organisation records for each tenant in lstTenant, one request per tenant,
        ' and collects them in tenant order. An empty list returns an empty result without any
        ' request.
        Dim lstO As New List(Of Organisation)
        Dim intAttempt As Integer = 1

        Do
            Try
                ' A rate-limit retry restarts this loop from the first tenant, and lstO is
                ' emptied first so no organisation is added twice.
                lstO.Clear()
                For Each oT As Tenant In lstTenant
                    ' Each request is scoped by the tenant's own id, so the TenantID property
                    ' plays no part here.
                    Dim Id As String = oT.TenantId.ToString
                    ' A retry restarts from the first tenant: with three tenants and a rate limit
                    ' on the third, the first two are requested again.
                    Dim objO = Await m_accountingApi.GetOrganisationsAsync(m_oAuthKeyService.OAuthResponse.AccessToken, Id)
                    lstO.AddRange(objO._Organisations)
                Next
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        Return lstO
    End Function

    ' ****************************
    ' Contact
    ' ****************************

    Public Async Function GetContacts(ByVal strWhere As String,
                                      Optional ByVal intPageIndex As Integer = 1,
                                      Optional ByVal intRetry As Integer = 3) As Task(Of Contacts)
        ' Passes the caller's where filter and page number to Xero unchanged and returns that one
        ' page of contacts, or Nothing if the call never succeeds.
        Dim objContacts As Contacts = Nothing
        Dim intAttempt As Integer = 1

        Do
            Try
                Dim resp = Await m_accountingApi.GetContactsAsync(m_oAuthKeyService.OAuthResponse.AccessToken,
                                                                  Me.TenantID,
                                                                  where:=strWhere,
                                                                  page:=intPageIndex)
                objContacts = resp
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        Return objContacts
    End Function

    ''' <summary>
    ''' Searches only the requested page with a case-insensitive name filter, so a match on another
    ''' page is not found; it returns the first match or Nothing.
    ''' </summary>
    Public Async Function GetContactByName(ByVal strName As String,
                                           Optional ByVal intPageIndex As Integer = 1,
                                           Optional ByVal intRetry As Integer = 3) As Task(Of Contact)
        Dim objContact As Contact = Nothing
        Dim intAttempt As Integer = 1

        Do
            Try
                Dim OriginalState As String = String.Format("Name.ToUpper()==""{0}""", strName.ToUpper)
                Dim contacts = Await m_accountingApi.GetContactsAsync(
                                                        m_oAuthKeyService.OAuthResponse.AccessToken,
                                                        Me.TenantID,
                                                        where:=OriginalState,
                                                        page:=intPageIndex)
                ' When several contacts share the name, only the first in the response is kept.
                If contacts._Contacts.Count > 0 Then
                    objContact = contacts._Contacts(0)
                End If
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        Return objContact
    End Function

    ''' <summary>
    ''' Performs the same single-page lookup keyed on AccountNumber instead of Name. For example,
    ''' "ac-01" becomes AccountNumber.ToUpper()=="AC-01".
    ''' </summary>
    Public Async Function GetContactByAccountNumber(ByVal strAccountNo As String,
                                                    Optional ByVal intPageIndex As Integer = 1,
                                                    Optional ByVal intRetry As Integer = 3) As Task(Of Contact)
        Dim objContact As Contact = Nothing
        Dim intAttempt As Integer = 1

        Do
            Try
                Dim OriginalState As String = String.Format("AccountNumber.ToUpper()==""{0}""", strAccountNo.ToUpper)
                Dim contacts = Await m_accountingApi.GetContactsAsync(
                                                        m_oAuthKeyService.OAuthResponse.AccessToken,
                                                        Me.TenantID,
                                                        where:=OriginalState,
                                                        page:=intPageIndex)
                ' An empty page leaves objContact as Nothing, the same result as a contact that
                ' does not exist.
                If contacts._Contacts.Count > 0 Then
                    objContact = contacts._Contacts(0)
                End If
            Catch ex As Exception
                If ex.GetType Is GetType(ApiException) Then
                    If Me.HandleXeroAPIException(DirectCast(ex, ApiException)) Then
                        If intAttempt <= intRetry Then
                            intAttempt = intAttempt + 1
                            Continue Do
                        Else
                            Throw ex
                        End If
                    End If
                Else
                    Throw ex
                End If
            End Try
            Exit Do
        Loop

        Return objContact
    End Function
End Class
''*********************************************************************
'' PROGRAM FUNCTION: Xero API CRUD
'' INPUT:            Xero Invoice / Manual Journals / Purchase Orders / Credit Notes
''*********************************************************************
