Imports Microsoft.Win32
Imports Valtatia.AI.API
Imports Xero.NetStandard.OAuth2.Config

''' <summary>
''' frmXeroAPIIntegration against the API stand-in on VALTATIA_API_PORT (default 5080): the Xero hosts point there and
''' the WebView2 replacement counts as the installed runtime (the registry key clsMethods.IsWebView2Installed reads).
''' </summary>
Public Class XeroFormTests
    ''' <summary>
    ''' Same port variable and default as XeroStandIn.
    ''' </summary>
    Private Shared ReadOnly BaseUrl As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("VALTATIA_API_PORT"), "5080")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this setup runs before every test. This class
    ''' does not inherit OwnSettings, so it writes into the program's own settings.
    ''' </summary>
    Public Sub New()
        For Each name In {"XERO_LOGIN_URL", "XERO_IDENTITY_URL", "XERO_API_URL"}
            ' Only unset variables are filled, so hosts already set, for example by
            ' XeroStandIn.Prepare, are kept.
            If String.IsNullOrEmpty(Environment.GetEnvironmentVariable(name)) Then Environment.SetEnvironmentVariable(name, BaseUrl)
        Next
        ' The version of the referenced WebView2 assembly is written as the key's pv value, so the
        ' runtime counts as installed.
        Using key = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\EdgeUpdate\Clients\{F3017226-FE2A-4295-8BDF-00C3A9A7E4C5}")
            key.SetValue("pv", GetType(Microsoft.Web.WebView2.WinForms.WebView2).Assembly.GetName().Version.ToString())
        End Using
        ' A new client ID for each test, so each test signs in as a client of its own.
        g_AppSettings.XeroOAuth20ClientID = "client-" & Guid.NewGuid().ToString("N")
        g_AppSettings.XeroOAuth20ClientSecret = "secret"
        g_AppSettings.XeroOAuth20RedirectURL = BaseUrl & "/xero/callback"
    End Sub

    ''' <summary>
    ''' Makes an organisation with a unique name and returns that name, which later finds the
    ''' organisation's ID.
    ''' </summary>
    Private Shared Function NewOrganisation() As String
        Dim name = "Form Co " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using client As New Net.Http.HttpClient()
            ' EnsureSuccessStatusCode throws if the setup call fails.
            client.PostAsync(BaseUrl & "/xero/setup/organisations", New Net.Http.StringContent("{""Name"":""" & name & """}")).Result.EnsureSuccessStatusCode()
        End Using
        Return name
    End Function

    ''' <summary>Runs the scenario on the form, shown, on the tests' UI thread; gives the message boxes it showed.</summary>
    Private Function OnForm(scenario As Action(Of FormDriver, frmXeroAPIIntegration)) As List(Of String)
        Dim messages As List(Of String) = Nothing
        FormDriver.Run(Sub(d)
                           ' The form is shown before the scenario runs, so its load code has
                           ' already run.
                           Dim frm As New frmXeroAPIIntegration()
                           frm.Show()
                           scenario(d, frm)
                           messages = d.Messages
                       End Sub)
        Return messages
    End Function

    <Fact>
    Public Sub Save_StoresTheXeroSettings()
        ' A unique store initial, so the reloaded value can only come from this save.
        Dim store = "ST" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim messages = OnForm(Sub(d, frm)
                                  frm.txtStoreInitial.Text = store
                                  FormDriver.ClickTool(frm, "Save")
                                  ' Waits for the message box, so the assertions do not run before
                                  ' the save reports.
                                  d.WaitUntil(Function() d.Messages.Count > 0)
                              End Sub)
        Assert.Equal("Information: Save Successfully!", messages.Single())
        ' Read back from the settings file, not from memory.
        Assert.Equal(store, clsSettings.LoadSettings().XeroStoreInitialName)
    End Sub

    <Fact>
    Public Sub GrantAccess_SignsInAndStoresTheTokens()
        Dim messages = OnForm(Sub(d, frm)
                                  frm.btnGrandAccessToXero.PerformClick()
                                  ' Waits for a second message, since the last one is the grant
                                  ' result.
                                  d.WaitUntil(Function() d.Messages.Count > 1)
                              End Sub)
        Assert.Equal(": Granted Sucessfully!", messages.Last())
        ' The token file now holds a response.
        Assert.NotNull(New clsXeroOAuthKeyService("XeroOAuth20Tokens.json").OAuthResponse)
    End Sub

    <Fact>
    Public Sub BrowseCompany_PickFillsCompanyIDAndName()
        Dim name = NewOrganisation()
        Dim config As New XeroConfiguration With {.ClientId = g_AppSettings.XeroOAuth20ClientID, .ClientSecret = "secret", .CallbackUri = New Uri(g_AppSettings.XeroOAuth20RedirectURL)}
        Dim api As New clsXeroAPI(config, "XeroOAuth20Tokens.json")
        ' Connects with the same client and token file as the form, then looks up the new
        ' organisation's ID by its unique name.
        api.ConnectToXero(True).Wait()
        Dim tenant = api.GetOrganisations(api.GetTenants(False).Result).Result.Single(Function(o) o.Name = name).OrganisationID.ToString()
        Dim id = "", label = "", okInside = False
        OnForm(Sub(d, frm)
                   ' The dialog handler is registered before the browse click, so it runs when the
                   ' company list opens.
                   d.InDialog(Of frmXeroCompanyList)(Sub(dlg)
                                                         Dim list = dlg.Controls.OfType(Of ListBox)().Single()
                                                         ' Name is read late-bound from each list item.
                                                         list.SelectedItem = list.Items.Cast(Of Object)().Single(Function(o) o.Name = name)
                                                         Dim ok = dlg.Controls.OfType(Of Panel)().Single().Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK")
                                                         ' Maps the OK button's area to screen coordinates
                                                         ' and back into dialog coordinates; the check fails
                                                         ' if the button is hidden or falls outside the
                                                         ' dialog's client area.
                                                         okInside = ok.Visible AndAlso dlg.ClientRectangle.Contains(dlg.RectangleToClient(ok.RectangleToScreen(ok.ClientRectangle)))
                                                         ok.PerformClick()
                                                     End Sub)
                   frm.btnXeroBrowseCompany.PerformClick()
                   ' Stops waiting once the ID arrives or a message appears, so an error does not
                   ' leave the test waiting.
                   d.WaitUntil(Function() frm.txtCompanyID.Text = tenant OrElse d.Messages.Count > 0)
                   id = frm.txtCompanyID.Text : label = frm.lblCompanyName.Text
               End Sub)
        Assert.True(okInside, "The OK button lies outside the dialog")
        Assert.Equal(tenant, id)
        Assert.Equal(name, label)
        ' Picking a company also stores its ID as the tenant in the global settings.
        Assert.Equal(tenant, g_AppSettings.XeroOAuth20TenantID)
    End Sub
End Class
