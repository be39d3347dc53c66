<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmConfiguration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim HomeRibbon As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("HomeRibbon")
        Dim HomeGroup As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("HomeGroup")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save And Close")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Cancel")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save And Close")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Cancel")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmDBConnection_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmDBConnection_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmDBConnection_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmDBConnection_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.btnTestDBConnection = New System.Windows.Forms.Button()
        Me.rdbUseSQLAuth = New System.Windows.Forms.RadioButton()
        Me.rdbUseWindowsAuth = New System.Windows.Forms.RadioButton()
        Me.txtConnectionTimeout = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabControlMain = New System.Windows.Forms.TabControl()
        Me.tabRMHDatabase = New System.Windows.Forms.TabPage()
        Me.tabRMHOptions = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkPOPlannerFixUp = New System.Windows.Forms.CheckBox()
        Me.chkItemReorderInformation = New System.Windows.Forms.CheckBox()
        Me.chkExternalSalesRepOrder = New System.Windows.Forms.CheckBox()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControlMain.SuspendLayout()
        Me.tabRMHDatabase.SuspendLayout()
        Me.tabRMHOptions.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        HomeRibbon.Caption = "Home"
        HomeGroup.Caption = ""
        ButtonTool3.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool6.InstanceProps.IsFirstInGroup = True
        ButtonTool6.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        HomeGroup.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool3, ButtonTool6})
        HomeRibbon.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {HomeGroup})
        Me.UltraToolbarsManager1.Ribbon.NonInheritedRibbonTabs.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonTab() {HomeRibbon})
        Me.UltraToolbarsManager1.Ribbon.Visible = True
        Appearance2.Image = My.Resources.Resources.Save32
        ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance2
        ButtonTool1.SharedPropsInternal.Caption = "Save And Close"
        Appearance1.Image = My.Resources.Resources.Delete64
        ButtonTool2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance1
        ButtonTool2.SharedPropsInternal.Caption = "Cancel"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2})
        '
        '_frmDBConnection_Toolbars_Dock_Area_Left
        '
        Me._frmDBConnection_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmDBConnection_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmDBConnection_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmDBConnection_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmDBConnection_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 8
        Me._frmDBConnection_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 162)
        Me._frmDBConnection_Toolbars_Dock_Area_Left.Name = "_frmDBConnection_Toolbars_Dock_Area_Left"
        Me._frmDBConnection_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(8, 307)
        Me._frmDBConnection_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmDBConnection_Toolbars_Dock_Area_Right
        '
        Me._frmDBConnection_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmDBConnection_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmDBConnection_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmDBConnection_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmDBConnection_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._frmDBConnection_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(383, 162)
        Me._frmDBConnection_Toolbars_Dock_Area_Right.Name = "_frmDBConnection_Toolbars_Dock_Area_Right"
        Me._frmDBConnection_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(8, 307)
        Me._frmDBConnection_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmDBConnection_Toolbars_Dock_Area_Top
        '
        Me._frmDBConnection_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmDBConnection_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmDBConnection_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmDBConnection_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmDBConnection_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmDBConnection_Toolbars_Dock_Area_Top.Name = "_frmDBConnection_Toolbars_Dock_Area_Top"
        Me._frmDBConnection_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(391, 162)
        Me._frmDBConnection_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmDBConnection_Toolbars_Dock_Area_Bottom
        '
        Me._frmDBConnection_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmDBConnection_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmDBConnection_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmDBConnection_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmDBConnection_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._frmDBConnection_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 469)
        Me._frmDBConnection_Toolbars_Dock_Area_Bottom.Name = "_frmDBConnection_Toolbars_Dock_Area_Bottom"
        Me._frmDBConnection_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(391, 8)
        Me._frmDBConnection_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'btnTestDBConnection
        '
        Me.btnTestDBConnection.Location = New System.Drawing.Point(184, 214)
        Me.btnTestDBConnection.Name = "btnTestDBConnection"
        Me.btnTestDBConnection.Size = New System.Drawing.Size(160, 23)
        Me.btnTestDBConnection.TabIndex = 8
        Me.btnTestDBConnection.Text = "Test Database Connection"
        Me.btnTestDBConnection.UseVisualStyleBackColor = True
        '
        'rdbUseSQLAuth
        '
        Me.rdbUseSQLAuth.AutoSize = True
        Me.rdbUseSQLAuth.Location = New System.Drawing.Point(9, 94)
        Me.rdbUseSQLAuth.Name = "rdbUseSQLAuth"
        Me.rdbUseSQLAuth.Size = New System.Drawing.Size(173, 17)
        Me.rdbUseSQLAuth.TabIndex = 4
        Me.rdbUseSQLAuth.Text = "Use SQL Server Authentication"
        Me.rdbUseSQLAuth.UseVisualStyleBackColor = True
        '
        'rdbUseWindowsAuth
        '
        Me.rdbUseWindowsAuth.AutoSize = True
        Me.rdbUseWindowsAuth.Checked = True
        Me.rdbUseWindowsAuth.Location = New System.Drawing.Point(9, 70)
        Me.rdbUseWindowsAuth.Name = "rdbUseWindowsAuth"
        Me.rdbUseWindowsAuth.Size = New System.Drawing.Size(162, 17)
        Me.rdbUseWindowsAuth.TabIndex = 3
        Me.rdbUseWindowsAuth.TabStop = True
        Me.rdbUseWindowsAuth.Text = "Use Windows Authentication"
        Me.rdbUseWindowsAuth.UseVisualStyleBackColor = True
        '
        'txtConnectionTimeout
        '
        Me.txtConnectionTimeout.Location = New System.Drawing.Point(129, 172)
        Me.txtConnectionTimeout.Name = "txtConnectionTimeout"
        Me.txtConnectionTimeout.Size = New System.Drawing.Size(215, 20)
        Me.txtConnectionTimeout.TabIndex = 7
        Me.txtConnectionTimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 175)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Connection timeout:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(129, 146)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(215, 20)
        Me.txtPassword.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 149)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Password:"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(129, 120)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(215, 20)
        Me.txtUserName.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 123)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "User Name:"
        '
        'txtDatabase
        '
        Me.txtDatabase.Location = New System.Drawing.Point(129, 39)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(215, 20)
        Me.txtDatabase.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Database:"
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(129, 13)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(215, 20)
        Me.txtServerName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server Name:"
        '
        'tabControlMain
        '
        Me.tabControlMain.Controls.Add(Me.tabRMHDatabase)
        Me.tabControlMain.Controls.Add(Me.tabRMHOptions)
        Me.tabControlMain.Location = New System.Drawing.Point(12, 168)
        Me.tabControlMain.Name = "tabControlMain"
        Me.tabControlMain.SelectedIndex = 0
        Me.tabControlMain.Size = New System.Drawing.Size(365, 297)
        Me.tabControlMain.TabIndex = 9
        '
        'tabRMHDatabase
        '
        Me.tabRMHDatabase.Controls.Add(Me.btnTestDBConnection)
        Me.tabRMHDatabase.Controls.Add(Me.rdbUseSQLAuth)
        Me.tabRMHDatabase.Controls.Add(Me.Label1)
        Me.tabRMHDatabase.Controls.Add(Me.rdbUseWindowsAuth)
        Me.tabRMHDatabase.Controls.Add(Me.txtServerName)
        Me.tabRMHDatabase.Controls.Add(Me.txtConnectionTimeout)
        Me.tabRMHDatabase.Controls.Add(Me.Label2)
        Me.tabRMHDatabase.Controls.Add(Me.Label5)
        Me.tabRMHDatabase.Controls.Add(Me.txtDatabase)
        Me.tabRMHDatabase.Controls.Add(Me.txtPassword)
        Me.tabRMHDatabase.Controls.Add(Me.Label3)
        Me.tabRMHDatabase.Controls.Add(Me.Label4)
        Me.tabRMHDatabase.Controls.Add(Me.txtUserName)
        Me.tabRMHDatabase.Location = New System.Drawing.Point(4, 22)
        Me.tabRMHDatabase.Name = "tabRMHDatabase"
        Me.tabRMHDatabase.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRMHDatabase.Size = New System.Drawing.Size(357, 271)
        Me.tabRMHDatabase.TabIndex = 0
        Me.tabRMHDatabase.Text = "RMH Database"
        Me.tabRMHDatabase.UseVisualStyleBackColor = True
        '
        'tabRMHOptions
        '
        Me.tabRMHOptions.Controls.Add(Me.GroupBox1)
        Me.tabRMHOptions.Location = New System.Drawing.Point(4, 22)
        Me.tabRMHOptions.Name = "tabRMHOptions"
        Me.tabRMHOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRMHOptions.Size = New System.Drawing.Size(357, 271)
        Me.tabRMHOptions.TabIndex = 1
        Me.tabRMHOptions.Text = "RMH Options"
        Me.tabRMHOptions.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkPOPlannerFixUp)
        Me.GroupBox1.Controls.Add(Me.chkItemReorderInformation)
        Me.GroupBox1.Controls.Add(Me.chkExternalSalesRepOrder)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Enable Features"
        '
        'chkPOPlannerFixUp
        '
        Me.chkPOPlannerFixUp.AutoSize = True
        Me.chkPOPlannerFixUp.Location = New System.Drawing.Point(17, 66)
        Me.chkPOPlannerFixUp.Name = "chkPOPlannerFixUp"
        Me.chkPOPlannerFixUp.Size = New System.Drawing.Size(110, 17)
        Me.chkPOPlannerFixUp.TabIndex = 0
        Me.chkPOPlannerFixUp.Text = "PO Planner FixUp"
        Me.chkPOPlannerFixUp.UseVisualStyleBackColor = True
        '
        'chkItemReorderInformation
        '
        Me.chkItemReorderInformation.AutoSize = True
        Me.chkItemReorderInformation.Location = New System.Drawing.Point(17, 43)
        Me.chkItemReorderInformation.Name = "chkItemReorderInformation"
        Me.chkItemReorderInformation.Size = New System.Drawing.Size(145, 17)
        Me.chkItemReorderInformation.TabIndex = 0
        Me.chkItemReorderInformation.Text = "Item Re-order Information"
        Me.chkItemReorderInformation.UseVisualStyleBackColor = True
        '
        'chkExternalSalesRepOrder
        '
        Me.chkExternalSalesRepOrder.AutoSize = True
        Me.chkExternalSalesRepOrder.Location = New System.Drawing.Point(17, 20)
        Me.chkExternalSalesRepOrder.Name = "chkExternalSalesRepOrder"
        Me.chkExternalSalesRepOrder.Size = New System.Drawing.Size(145, 17)
        Me.chkExternalSalesRepOrder.TabIndex = 0
        Me.chkExternalSalesRepOrder.Text = "External Sales Rep Order"
        Me.chkExternalSalesRepOrder.UseVisualStyleBackColor = True
        '
        'frmConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(391, 477)
        Me.Controls.Add(Me.tabControlMain)
        Me.Controls.Add(Me._frmDBConnection_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmDBConnection_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmDBConnection_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmDBConnection_Toolbars_Dock_Area_Top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuration"
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControlMain.ResumeLayout(False)
        Me.tabRMHDatabase.ResumeLayout(False)
        Me.tabRMHDatabase.PerformLayout()
        Me.tabRMHOptions.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmDBConnection_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmDBConnection_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmDBConnection_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmDBConnection_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtConnectionTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rdbUseSQLAuth As System.Windows.Forms.RadioButton
    Friend WithEvents rdbUseWindowsAuth As System.Windows.Forms.RadioButton
    Friend WithEvents btnTestDBConnection As System.Windows.Forms.Button
    Friend WithEvents tabControlMain As System.Windows.Forms.TabControl
    Friend WithEvents tabRMHDatabase As System.Windows.Forms.TabPage
    Friend WithEvents tabRMHOptions As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPOPlannerFixUp As System.Windows.Forms.CheckBox
    Friend WithEvents chkItemReorderInformation As System.Windows.Forms.CheckBox
    Friend WithEvents chkExternalSalesRepOrder As System.Windows.Forms.CheckBox
End Class
