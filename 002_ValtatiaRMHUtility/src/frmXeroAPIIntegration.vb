' Lets the user edit the Xero integration settings held in the shared g_AppSettings object and
' connect this program to a Xero organisation. LoadXeroSettings copies those settings into the
' form's controls, and SaveXeroSettings copies the controls back into g_AppSettings. Only the Save
' tool goes on to call g_AppSettings.SaveSettings. The grant-access and browse-company handlers
' both build a XeroConfiguration from g_AppSettings and pass it to clsXeroAPI with the same token
' file name. Grant access copies the controls into g_AppSettings first; browse company uses
' whatever g_AppSettings already holds.
Imports Valtatia.AI.API

Public Class frmXeroAPIIntegration

    ''' <summary>
    ''' Setting SelectedValue picks an item only if the combo is already bound to the enum, so this
    ''' must run after the binding in the Load handler.
    ''' </summary>
    Private Sub LoadXeroSettings()
        txtXeroClientID.Text = g_AppSettings.XeroOAuth20ClientID
        txtXeroSecret.Text = g_AppSettings.XeroOAuth20ClientSecret
        txtXeroRedirectURL.Text = g_AppSettings.XeroOAuth20RedirectURL
        txtCompanyID.Text = g_AppSettings.XeroOAuth20TenantID
        lblCompanyName.Text = g_AppSettings.XeroOAuth20TenantName

        txtStoreInitial.Text = g_AppSettings.XeroStoreInitialName

        chkPOEnableSync.Checked = g_AppSettings.XeroPOEnabeSyncData
        cboPOAmoutType.SelectedValue = g_AppSettings.XeroPOAmountType
        txtPOGLAccCode.Text = g_AppSettings.XeroPOGLAccCode
        txtPOGLAccCodeShipping.Text = g_AppSettings.XeroPOGLAccCodeShipping
        txtPOIgnoreSupplierNames.Text = g_AppSettings.XeroPOIgnoreSuplierName

        'End Of Day Sales
        txtEODCustomerName.Text = g_AppSettings.XeroEndOfDayCustomerName
        txtEODGLAccount.Text = g_AppSettings.XeroEndOfDayGLAccCode
        txtEODTaxRateNonRevenueAcc.Text = g_AppSettings.XeroEndOfDayTaxRateNonRevenueAcc
        cboEODAmountType.SelectedValue = g_AppSettings.XeroEndOfDayAmountType
        txtEODDeptTrackingName.Text = g_AppSettings.XeroEndOfDayDeptTrackingName
        txtEODCOGSDeptDefaultCreditAcc.Text = g_AppSettings.XeroEndOfDayDeptCreditAccCode
        txtEODCOGSDeptDefaultDeditAcc.Text = g_AppSettings.XeroEndOfDayDeptDeditAccCode
    End Sub

    ''' <summary>
    ''' Writes only to the in-memory g_AppSettings, not to storage. Most text values are trimmed.
    ''' </summary>
    Private Sub SaveXeroSettings()
        g_AppSettings.XeroOAuth20ClientID = txtXeroClientID.Text.Trim()
        g_AppSettings.XeroOAuth20ClientSecret = txtXeroSecret.Text.Trim
        g_AppSettings.XeroOAuth20RedirectURL = txtXeroRedirectURL.Text.Trim
        g_AppSettings.XeroOAuth20TenantID = txtCompanyID.Text.Trim
        ' The tenant name comes from a label, so the user cannot type it. It changes only through
        ' the company browse dialog or on load.
        g_AppSettings.XeroOAuth20TenantName = lblCompanyName.Text.Trim()

        g_AppSettings.XeroStoreInitialName = txtStoreInitial.Text.Trim

        g_AppSettings.XeroPOEnabeSyncData = chkPOEnableSync.Checked
        g_AppSettings.XeroPOAmountType = cboPOAmoutType.SelectedValue
        g_AppSettings.XeroPOGLAccCode = txtPOGLAccCode.Text.Trim
        g_AppSettings.XeroPOGLAccCodeShipping = txtPOGLAccCodeShipping.Text.Trim
        g_AppSettings.XeroPOIgnoreSuplierName = txtPOIgnoreSupplierNames.Text.Trim

        'End Of Day Sales
        g_AppSettings.XeroEndOfDayCustomerName = txtEODCustomerName.Text.Trim
        g_AppSettings.XeroEndOfDayAmountType = cboEODAmountType.SelectedValue
        g_AppSettings.XeroEndOfDayGLAccCode = txtEODGLAccount.Text.Trim
        g_AppSettings.XeroEndOfDayDeptTrackingName = txtEODDeptTrackingName.Text.Trim

        g_AppSettings.XeroEndOfDayTaxRateNonRevenueAcc = txtEODTaxRateNonRevenueAcc.Text.Trim()
        g_AppSettings.XeroEndOfDayDeptCreditAccCode = txtEODCOGSDeptDefaultCreditAcc.Text
        g_AppSettings.XeroEndOfDayDeptDeditAccCode = txtEODCOGSDeptDefaultDeditAcc.Text
    End Sub
    ''' <summary>
    ''' Any exception while binding or loading is shown in a message box, and the form still opens.
    ''' </summary>
    Private Sub frmXeroAPIIntegration_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Both amount-type combos are filled from the same TransactionAmountType enum.
            clsMethods.BindEnumToCombobox(Of clsSettings.TransactionAmountType)(cboPOAmoutType, clsSettings.TransactionAmountType.NoTax)
            clsMethods.BindEnumToCombobox(Of clsSettings.TransactionAmountType)(cboEODAmountType, clsSettings.TransactionAmountType.NoTax)
            Me.LoadXeroSettings()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Save" tool key is handled; clicks on any other tool do nothing.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Try
            Dim strSelectedToolKey As String = e.Tool.Key

            Select Case strSelectedToolKey
                Case "Save"
                    ' Controls are copied into g_AppSettings before SaveSettings runs, so the
                    ' stored values match what is on screen.
                    Me.SaveXeroSettings()
                    g_AppSettings.SaveSettings()
                    MessageBox.Show("Save Successfully!", "Information")
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub


    Private Async Sub btnGrandAccessToXero_Click(sender As Object, e As EventArgs) Handles btnGrandAccessToXero.Click
        Try
            ' The Or adds TLS 1.2 to the protocols already enabled rather than replacing them.
            ' This is a process-wide setting, so it stays in effect for later connections.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.ServicePointManager.SecurityProtocol Or System.Net.SecurityProtocolType.Tls12
            Dim msgconfirm As String
            msgconfirm = "Warning!!!" & vbNewLine & vbNewLine
            msgconfirm = msgconfirm & "You only do it if you have done it before" & vbNewLine
            msgconfirm = msgconfirm & "Or you have changed the OAuth's Settings in Xero" & vbNewLine
            msgconfirm = msgconfirm & "This requires Xero email and password credential. Make sure you have it." & vbNewLine & vbNewLine
            msgconfirm = msgconfirm & "Are you sure you want to continue?"

            ' Nothing is saved or contacted unless the user answers Yes.
            If MessageBox.Show(msgconfirm, "Confirm", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' Saving first means the configuration below uses the values currently on screen.
                ' An empty or malformed redirect URL makes New Uri throw, and the Catch block
                ' shows that error.
                Me.SaveXeroSettings()

                Dim config = New Xero.NetStandard.OAuth2.Config.XeroConfiguration()
                config.ClientId = g_AppSettings.XeroOAuth20ClientID
                config.ClientSecret = g_AppSettings.XeroOAuth20ClientSecret
                config.CallbackUri = New System.Uri(g_AppSettings.XeroOAuth20RedirectURL)

                Dim clsXero As New clsXeroAPI(config, "XeroOAuth20Tokens.json")

                ' The Await stays inside the Try block, so a failure during the connection is also
                ' shown in the error box.
                Await clsXero.ConnectToXero(True, False)
                MessageBox.Show("Granted Sucessfully!")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the configuration from g_AppSettings rather than from the text boxes. Unsaved edits
    ''' to the client ID, secret or redirect URL are therefore not used here.
    ''' </summary>
    Private Async Sub btnXeroBrowseCompany_Click(sender As Object, e As EventArgs) Handles btnXeroBrowseCompany.Click
        Try
            Dim config = New Xero.NetStandard.OAuth2.Config.XeroConfiguration()
            config.ClientId = g_AppSettings.XeroOAuth20ClientID
            config.ClientSecret = g_AppSettings.XeroOAuth20ClientSecret
            config.CallbackUri = New System.Uri(g_AppSettings.XeroOAuth20RedirectURL)

            Dim clsXero As New clsXeroAPI(config, "XeroOAuth20Tokens.json")

            Dim listTenant As List(Of Xero.NetStandard.OAuth2.Models.Tenant) = Await clsXero.GetTenants(False)
            Dim listCompany As List(Of Xero.NetStandard.OAuth2.Model.Accounting.Organisation) = Await clsXero.GetOrganisations(listTenant, 3)

            ' If no organisation list comes back, the handler ends without any message.
            If (listCompany IsNot Nothing) Then
                Using frmCompany As New frmXeroCompanyList(listCompany)

                    ' Only an OK result changes the company fields. SaveXeroSettings then updates
                    ' g_AppSettings in memory, and the Save tool is still needed to call
                    ' SaveSettings.
                    If (frmCompany.ShowDialog = Windows.Forms.DialogResult.OK) Then
                        txtCompanyID.Text = frmCompany.MyTenantID
                        lblCompanyName.Text = frmCompany.MyCompanyName

                        Me.SaveXeroSettings()
                    End If
                End Using

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try

    End Sub

End Class
