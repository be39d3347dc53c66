' Hosts the main MDI window, whose left explorer bar opens child forms and whose toolbar opens a
' configuration dialog. The menu and status strip are built from the global app settings on load,
' and rebuilt after the configuration dialog closes with OK. Three menu items are shown or hidden
' by settings flags, and the RMH group is hidden when none of its items is visible. Each event
' handler catches any exception and shows its message in a box, so the window stays open.
Option Strict On
Public Class frmMain
    Private m_frm As System.Windows.Forms.Form

#Region "Private Methods"

    Private Sub LoadStatusStrip()
        Me.tssVersion.Text = "Version: " & Application.ProductVersion
        Me.tssServerName.Text = "Server Name: " & MyAppSettingsModule.g_AppSettings.RMHSQLServerName
        Me.tssDBName.Text = "Database: " & MyAppSettingsModule.g_AppSettings.RMHSQLDBName
    End Sub

    Private Sub LoadLeftMenu()
        ' Only these three items depend on settings flags; other RMH items keep their designer
        ' visibility, and that still counts in the group check below.
        Me.uebLeftMenu.GetItemByKey("External Sales Rep Order").Visible = MyAppSettingsModule.g_AppSettings.RMHEnableExternalSalesRepOrder
        Me.uebLeftMenu.GetItemByKey("Item Re-order Information").Visible = MyAppSettingsModule.g_AppSettings.RMHEnableItemReorderInformation
        Me.uebLeftMenu.GetItemByKey("PO Planner FixUp").Visible = MyAppSettingsModule.g_AppSettings.RMHEnablePOPlannerFixup

        Dim ugRMH As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = Me.uebLeftMenu.Groups("RMH")
        Dim bRMHHasItemVisible As Boolean = False
        ' Stops at the first visible item, so the group is hidden only when every item in it is
        ' hidden.
        For Each objItem As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem In ugRMH.Items
            If objItem.Visible = True Then
                bRMHHasItemVisible = True
                Exit For
            End If
        Next
        ugRMH.Visible = bRMHHasItemVisible

        Dim ugXero As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = Me.uebLeftMenu.Groups("Xero")

        ' Selection moves to Xero only when RMH is hidden; if RMH later becomes visible again, the
        ' selection is not changed back.
        If Not bRMHHasItemVisible Then ugXero.Selected = True

    End Sub
#End Region

#Region "Form Events"

    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Try

            Select Case e.Tool.Key
                Case "Configuration"
                    Using frm As New frmConfiguration
                        ' Menu and status strip are rebuilt only on OK, because the dialog may
                        ' have changed the flags or the server and database names; any other
                        ' result leaves them as they were.
                        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Me.LoadLeftMenu()
                            Me.LoadStatusStrip()
                        End If
                    End Using
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub uebLeftMenu_ItemClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles uebLeftMenu.ItemClick
        Try
            Select Case e.Item.Key
                Case "Xero API Integration"
                    ' These use VB default form instances, so a repeated click shows and focuses
                    ' the existing child instead of opening a second one.
                    frmXeroAPIIntegration.MdiParent = Me
                    frmXeroAPIIntegration.Show()
                    frmXeroAPIIntegration.Focus()
                Case "Batches"
                    frmRMHBatchView.MdiParent = Me
                    frmRMHBatchView.Show()
                    frmRMHBatchView.Focus()
                Case "PO Receipts"
                    frmRMHPOView.MdiParent = Me
                    frmRMHPOView.Show()
                    frmRMHPOView.Focus()
                Case "External Sales Rep Order"
                    With frmRMHImporting
                        .MdiParent = Me
                        ' The title is set again on each click, before the form is shown.
                        .FormTitle = "Importing External Sales Rep Order"
                        .Show()
                        .Focus()
                    End With
                Case "Item Re-order Information"
                    frmRMHItemReOrderInfo.MdiParent = Me
                    frmRMHItemReOrderInfo.Show()
                    frmRMHItemReOrderInfo.Focus()
                Case "PO Planner FixUp"
                    frmRMHWS.MdiParent = Me
                    frmRMHWS.Show()
                    frmRMHWS.Focus()
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.Text = Application.ProductName

            ' Same rebuild pair as after configuration; an exception here shows a message, and the
            ' window still opens.
            Me.LoadLeftMenu()
            Me.LoadStatusStrip()


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

#End Region


End Class
