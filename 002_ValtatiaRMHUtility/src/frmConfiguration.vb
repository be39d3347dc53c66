' Edits the SQL Server connection settings and three feature switches held in the shared
' g_AppSettings object. On load the form copies those settings into its controls and enables the
' credential boxes only for SQL authentication. Save And Close on the toolbar writes the controls
' back, rebuilds the shared g_strConnectionString through clsMethods.BuildConnectionString,
' persists the settings and returns OK. The test button builds a connection string from the
' current controls without saving anything and tries to open it.
Imports System.Data.SqlClient

Public Class frmConfiguration
    Private Sub LoadData()
        txtServerName.Text = g_AppSettings.RMHSQLServerName
        txtDatabase.Text = g_AppSettings.RMHSQLDBName
        If g_AppSettings.RMHSQLUseWindowAuth Then
            rdbUseWindowsAuth.Checked = True
        Else
            rdbUseSQLAuth.Checked = True
        End If
        txtUserName.Text = g_AppSettings.RMHSQLUserName
        txtPassword.Text = g_AppSettings.RMHSQLUserPass
        txtConnectionTimeout.Text = g_AppSettings.RMHSQLConnectionTimeOut
        chkExternalSalesRepOrder.Checked = g_AppSettings.RMHEnableExternalSalesRepOrder
        chkItemReorderInformation.Checked = g_AppSettings.RMHEnableItemReorderInformation
        chkPOPlannerFixUp.Checked = g_AppSettings.RMHEnablePOPlannerFixup
    End Sub

    Private Sub SaveData()
        Dim strConnTimeout As String = txtConnectionTimeout.Text.Trim
        ' An empty timeout aborts before any setting is assigned, so g_AppSettings stays untouched
        ' and DialogResult stays unset, which keeps the form open for correction.
        If strConnTimeout.Length = 0 Then
            MessageBox.Show("Please enter Connection Timeout!")
            txtConnectionTimeout.Focus()
            Exit Sub
        End If

        g_AppSettings.RMHSQLServerName = txtServerName.Text.Trim
        g_AppSettings.RMHSQLDBName = txtDatabase.Text.Trim
        g_AppSettings.RMHSQLUseWindowAuth = rdbUseWindowsAuth.Checked
        g_AppSettings.RMHSQLUserName = txtUserName.Text.Trim
        g_AppSettings.RMHSQLUserPass = txtPassword.Text.Trim
        g_AppSettings.RMHSQLConnectionTimeOut = strConnTimeout

        ' Built from the values just assigned above, so the shared connection string matches what
        ' SaveSettings is about to persist.
        g_strConnectionString = clsMethods.BuildConnectionString(g_AppSettings.RMHSQLUseWindowAuth, g_AppSettings.RMHSQLServerName, g_AppSettings.RMHSQLDBName, g_AppSettings.RMHSQLConnectionTimeOut, g_AppSettings.RMHSQLUserName, g_AppSettings.RMHSQLUserPass)

        g_AppSettings.RMHEnableExternalSalesRepOrder = chkExternalSalesRepOrder.Checked
        g_AppSettings.RMHEnableItemReorderInformation = chkItemReorderInformation.Checked
        g_AppSettings.RMHEnablePOPlannerFixup = chkPOPlannerFixUp.Checked
        g_AppSettings.SaveSettings()

        ' On a form shown with ShowDialog, setting DialogResult closes it and tells the caller the
        ' settings were saved.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub SetControlStatus()
        ' Under Windows authentication the timeout box is disabled too, so whatever value was
        ' loaded into it is what save and test then use.
        Dim IsSQLAuth As Boolean = rdbUseSQLAuth.Checked
        txtUserName.Enabled = IsSQLAuth
        txtPassword.Enabled = IsSQLAuth
        txtConnectionTimeout.Enabled = IsSQLAuth
    End Sub

    Private Sub frmConfiguration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Call LoadData()
            Call SetControlStatus()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub UltraToolbarsManager1_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Try
            Dim strToolKey As String = e.Tool.Key
            Select Case strToolKey
                Case "Save And Close"
                    Call SaveData()
                Case "Cancel"
                    ' Close is called without setting DialogResult, so a modal caller sees Cancel
                    ' and nothing is saved.
                    If MessageBox.Show("Are you sure you want to continue?", "Cancel", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                        Me.Close()
                    End If
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub txtConnectionTimeout_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtConnectionTimeout.KeyPress
        ' Only backspace (code 8) and the digits 0 to 9 (codes 48 to 57) reach the box. For
        ' example, typing "a" (97) is swallowed by setting Handled, while "5" (53) gets through.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then e.Handled = True
        End If
    End Sub

    Private Sub btnTestDBConnection_Click(sender As Object, e As EventArgs) Handles btnTestDBConnection.Click
        Try
            Dim strTimeout = txtConnectionTimeout.Text.Trim
            If strTimeout.Length = 0 Then
                MessageBox.Show("Please enter Connection Timeout!")
                txtConnectionTimeout.Focus()
                Exit Sub
            End If
            Dim strSQLServerName As String = txtServerName.Text.Trim
            Dim strSQLDBName As String = txtDatabase.Text.Trim
            Dim strSQLUSerName As String = txtUserName.Text.Trim
            Dim strSQLUSerPass As String = txtPassword.Text.Trim
            Dim strSQLConnectionTimeOut As String = strTimeout
            ' Uses the controls rather than g_AppSettings, so unsaved edits can be tested before
            ' committing them.
            Dim strConStr As Object = clsMethods.BuildConnectionString(rdbUseWindowsAuth.Checked, strSQLServerName, strSQLDBName, strSQLConnectionTimeOut, strSQLUSerName, strSQLUSerPass)

            ' Using disposes the connection even when Open throws. Every exception in this
            ' handler, including a malformed connection string, ends in the same failure message
            ' without its detail.
            Using con As SqlConnection = New SqlConnection(strConStr)
                con.Open()
                MessageBox.Show("Database Connection Successful!", "RMH Utility", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Asterisk)
                con.Close()
            End Using
        Catch ex As Exception
            MessageBox.Show("Database Connection Failure!", "RMH Utility", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only this radio button's event is handled. It fires whenever the button gains or loses its
    ''' check, and SetControlStatus reads the SQL radio's state to decide.
    ''' </summary>
    Private Sub rdbUseWindowsAuth_CheckedChanged(sender As Object, e As EventArgs) Handles rdbUseWindowsAuth.CheckedChanged
        Call SetControlStatus()
    End Sub
End Class
