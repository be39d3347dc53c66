Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports Valtatia.AI.API
Imports Xero.NetStandard.OAuth2.Config

''' <summary>
''' Test helper: runs a form scenario on its own STA thread. Awaits in the forms resume on that thread through a
''' queue that the helper drains while it pumps messages (Mono's WinForms context stays bound to the first thread
''' that made one, so it is switched off). A timer answers every message box (Yes, else OK) and keeps its text
''' (Mono's message box holds it in msgbox_text); any other modal dialog is handed to Answer.
''' </summary>
Public Class XeroFormDriver
    Public ReadOnly Messages As New List(Of String)
    Public Answer As Action(Of Form)
    Private ReadOnly m_seen As New HashSet(Of Form)
    Private ReadOnly m_context As New QueueContext()

    Private Class QueueContext
        Inherits SynchronizationContext
        Public ReadOnly Work As New Concurrent.ConcurrentQueue(Of Action)
        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            Work.Enqueue(Sub() d(state))
        End Sub
        Public Sub Drain()
            Dim a As Action = Nothing
            While Work.TryDequeue(a)
                a()
            End While
        End Sub
    End Class

    Public Sub Run(scenario As Action)
        Dim err As Exception = Nothing
        Dim th As New Thread(Sub()
                                 Try
                                     WindowsFormsSynchronizationContext.AutoInstall = False
                                     SynchronizationContext.SetSynchronizationContext(m_context)
                                     Using timer As New Windows.Forms.Timer With {.Interval = 100}
                                         AddHandler timer.Tick, AddressOf Tick
                                         timer.Start()
                                         scenario()
                                     End Using
                                 Catch ex As Exception
                                     err = ex
                                 End Try
                             End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        If Not th.Join(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("the form scenario did not end")
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        m_context.Drain()
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                If Not m_seen.Add(f) Then Continue For
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim buttons = f.Controls.OfType(Of Button)()
                Dim answer = If(buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes"), buttons.First())
                answer.PerformClick()
            ElseIf Answer IsNot Nothing AndAlso f.Modal AndAlso m_seen.Add(f) Then
                Answer(f)
            End If
        Next
    End Sub

    ''' <summary>The ribbon button of a tool (the Infragistics replacement shows tools as ToolStrip buttons).</summary>
    Public Shared Function Tool(parent As Control, caption As String) As ToolStripItem
        For Each c As Control In parent.Controls
            Dim found = If(TypeOf c Is ToolStrip, CType(c, ToolStrip).Items.OfType(Of ToolStripItem)().FirstOrDefault(Function(i) i.Text = caption), Tool(c, caption))
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Pumps messages until the condition holds; fails after a minute.</summary>
    Public Sub WaitUntil(cond As Func(Of Boolean))
        Dim watch = Stopwatch.StartNew()
        While Not cond()
            If watch.Elapsed.TotalSeconds > 60 Then Throw New TimeoutException("waited in vain; messages: " & String.Join(" | ", Messages))
            Application.DoEvents()
            m_context.Drain()
            Thread.Sleep(20)
        End While
    End Sub
End Class

''' <summary>
''' frmXeroAPIIntegration against the API stand-in on VALTATIA_API_PORT (default 5080): the Xero hosts point there and
''' the WebView2 replacement counts as the installed runtime (the registry key clsMethods.IsWebView2Installed reads).
''' </summary>
Public Class XeroFormTests
    Private Shared ReadOnly BaseUrl As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("VALTATIA_API_PORT"), "5080")
    Private ReadOnly m_driver As New XeroFormDriver()

    Public Sub New()
        For Each name In {"XERO_LOGIN_URL", "XERO_IDENTITY_URL", "XERO_API_URL"}
            If String.IsNullOrEmpty(Environment.GetEnvironmentVariable(name)) Then Environment.SetEnvironmentVariable(name, BaseUrl)
        Next
        Using key = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\EdgeUpdate\Clients\{F3017226-FE2A-4295-8BDF-00C3A9A7E4C5}")
            key.SetValue("pv", GetType(Microsoft.Web.WebView2.WinForms.WebView2).Assembly.GetName().Version.ToString())
        End Using
        g_AppSettings.XeroOAuth20ClientID = "client-" & Guid.NewGuid().ToString("N")
        g_AppSettings.XeroOAuth20ClientSecret = "secret"
        g_AppSettings.XeroOAuth20RedirectURL = BaseUrl & "/xero/callback"
    End Sub

    Private Shared Function NewOrganisation() As String
        Dim name = "Form Co " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using client As New Net.Http.HttpClient()
            client.PostAsync(BaseUrl & "/xero/setup/organisations", New Net.Http.StringContent("{""Name"":""" & name & """}")).Result.EnsureSuccessStatusCode()
        End Using
        Return name
    End Function

    Private Sub OnForm(scenario As Action(Of frmXeroAPIIntegration))
        m_driver.Run(Sub()
                         Using frm As New frmXeroAPIIntegration()
                             frm.Show()
                             scenario(frm)
                         End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub Save_StoresTheXeroSettings()
        OnForm(Sub(frm)
                   frm.txtStoreInitial.Text = "ST" & m_driver.GetHashCode()
                   XeroFormDriver.Tool(frm, "Save").PerformClick()
                   m_driver.WaitUntil(Function() m_driver.Messages.Count > 0)
               End Sub)
        Assert.Equal("Save Successfully!", m_driver.Messages.Single())
        Assert.Equal("ST" & m_driver.GetHashCode(), clsSettings.LoadSettings().XeroStoreInitialName)
    End Sub

    <Fact>
    Public Sub GrantAccess_SignsInAndStoresTheTokens()
        OnForm(Sub(frm)
                   frm.btnGrandAccessToXero.PerformClick()
                   m_driver.WaitUntil(Function() m_driver.Messages.Count > 1)
               End Sub)
        Assert.Equal("Granted Sucessfully!", m_driver.Messages.Last())
        Assert.NotNull(New clsXeroOAuthKeyService("XeroOAuth20Tokens.json").OAuthResponse)
    End Sub

    <Fact>
    Public Sub BrowseCompany_PickFillsCompanyIDAndName()
        Dim name = NewOrganisation()
        Dim config As New XeroConfiguration With {.ClientId = g_AppSettings.XeroOAuth20ClientID, .ClientSecret = "secret", .CallbackUri = New Uri(g_AppSettings.XeroOAuth20RedirectURL)}
        Dim api As New clsXeroAPI(config, "XeroOAuth20Tokens.json")
        api.ConnectToXero(True).Wait()
        Dim tenant = api.GetOrganisations(api.GetTenants(False).Result).Result.Single(Function(o) o.Name = name).OrganisationID.ToString()
        m_driver.Answer = Sub(dlg)
                              If Not TypeOf dlg Is frmXeroCompanyList Then Return
                              Dim list = dlg.Controls.OfType(Of ListBox)().Single()
                              list.SelectedItem = list.Items.Cast(Of Object)().Single(Function(o) o.Name = name)
                              dlg.AcceptButton.PerformClick()
                          End Sub
        Dim id = "", label = ""
        OnForm(Sub(frm)
                   frm.btnXeroBrowseCompany.PerformClick()
                   m_driver.WaitUntil(Function() frm.txtCompanyID.Text = tenant OrElse m_driver.Messages.Count > 0)
                   id = frm.txtCompanyID.Text : label = frm.lblCompanyName.Text
               End Sub)
        Assert.Equal(tenant, id)
        Assert.Equal(name, label)
        Assert.Equal(tenant, g_AppSettings.XeroOAuth20TenantID)
    End Sub
End Class
