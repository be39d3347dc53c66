Imports Xero.NetStandard.OAuth2.Model.Accounting

''' <summary>
''' Lists the Xero organisations of the connected tenants (frmXeroAPIIntegration's browse button). OK, or a
''' double-click, picks the selected one: MyTenantID is its OrganisationID (which Xero uses as the tenant ID) and
''' MyCompanyName its name.
''' </summary>
Public Class frmXeroCompanyList
    Inherits Form

    ''' <summary>
    ''' The list holds the Organisation objects themselves. DisplayMember shows each one's Name.
    ''' With IntegralHeight off, the docked list fills the space exactly rather than snapping to
    ''' whole rows.
    ''' </summary>
    Private ReadOnly lstCompanies As New ListBox With {.Dock = DockStyle.Fill, .DisplayMember = "Name", .IntegralHeight = False}
    ''' <summary>
    ''' OK starts disabled and stays that way until an item is selected.
    ''' </summary>
    Private ReadOnly btnOK As New Button With {.Text = "OK", .Enabled = False, .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom}

    Public Property MyTenantID As String = ""
    Public Property MyCompanyName As String = ""

    Public Sub New(lstOrganisations As List(Of Organisation))
        Text = "Xero Companies"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(360, 260)
        MinimizeBox = False
        ' Cancel closes the dialog through its DialogResult with no handler, leaving MyTenantID
        ' and MyCompanyName as "".
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom}
        Dim pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Width = ClientSize.Width, .Height = 36}
        btnOK.Location = New Point(ClientSize.Width - 170, 6)
        btnCancel.Location = New Point(ClientSize.Width - 88, 6)
        pnlButtons.Controls.AddRange({btnOK, btnCancel})
        ' The list is added before the panel so that docking places the panel at the bottom first
        ' and the list fills the rest.
        Controls.Add(lstCompanies)
        Controls.Add(pnlButtons)
        AcceptButton = btnOK
        CancelButton = btnCancel
        For Each objOrganisation In lstOrganisations
            lstCompanies.Items.Add(objOrganisation)
        Next
        AddHandler lstCompanies.SelectedIndexChanged, Sub() btnOK.Enabled = lstCompanies.SelectedItem IsNot Nothing
        AddHandler lstCompanies.DoubleClick, AddressOf Pick
        AddHandler btnOK.Click, AddressOf Pick
    End Sub

    ''' <summary>
    ''' Shared by OK and double-click. It does nothing when no item is selected, and setting
    ''' DialogResult closes the modal dialog.
    ''' </summary>
    Private Sub Pick(sender As Object, e As EventArgs)
        Dim objOrganisation = TryCast(lstCompanies.SelectedItem, Organisation)
        If objOrganisation Is Nothing Then Return
        MyTenantID = objOrganisation.OrganisationID.ToString()
        MyCompanyName = objOrganisation.Name
        DialogResult = DialogResult.OK
    End Sub
End Class
