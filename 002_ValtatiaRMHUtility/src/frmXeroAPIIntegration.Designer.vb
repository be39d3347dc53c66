<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXeroAPIIntegration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim RibbonTab7 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("HomeRibbon")
        Dim RibbonGroup7 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("HomeGroup")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.grbXeroOAuth20 = New System.Windows.Forms.GroupBox()
        Me.btnGrandAccessToXero = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtXeroClientID = New System.Windows.Forms.TextBox()
        Me.txtXeroRedirectURL = New System.Windows.Forms.TextBox()
        Me.txtXeroSecret = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnXeroBrowseCompany = New System.Windows.Forms.Button()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.txtCompanyID = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tabControlMain = New System.Windows.Forms.TabControl()
        Me.tabXeroConnection = New System.Windows.Forms.TabPage()
        Me.tabOptions = New System.Windows.Forms.TabPage()
        Me.grbOptionsGeneral = New System.Windows.Forms.GroupBox()
        Me.txtStoreInitial = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtEODTaxRateNonRevenueAcc = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtEODCustomerName = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtEODDeptTrackingName = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.cboEODAmountType = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEODGLAccount = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtPOIgnoreSupplierNames = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtPOGLAccCodeShipping = New System.Windows.Forms.TextBox()
        Me.txtPOGLAccCode = New System.Windows.Forms.TextBox()
        Me.chkPOEnableSync = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboPOAmoutType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtEODCOGSDeptDefaultCreditAcc = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtEODCOGSDeptDefaultDeditAcc = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbXeroOAuth20.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabControlMain.SuspendLayout()
        Me.tabXeroConnection.SuspendLayout()
        Me.tabOptions.SuspendLayout()
        Me.grbOptionsGeneral.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UltraToolbarsManager1.Office2007UICompatibility = False
        Me.UltraToolbarsManager1.Ribbon.GroupBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance11.BackColorAlpha = Infragistics.Win.Alpha.Transparent
        Me.UltraToolbarsManager1.Ribbon.GroupSettings.CaptionAppearance = Appearance11
        RibbonTab7.Caption = "Home"
        RibbonGroup7.Caption = ""
        ButtonTool7.InstanceProps.IsFirstInGroup = True
        ButtonTool7.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup7.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool7})
        RibbonTab7.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup7})
        RibbonTab7.MergeOrder = 1
        Me.UltraToolbarsManager1.Ribbon.NonInheritedRibbonTabs.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonTab() {RibbonTab7})
        Me.UltraToolbarsManager1.Ribbon.Visible = True
        Me.UltraToolbarsManager1.ShowMenuShadows = Infragistics.Win.DefaultableBoolean.[True]
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2010
        Appearance3.Image = Global.Valtatia.RMHUtility.My.Resources.Resources.Save32
        ButtonTool19.SharedPropsInternal.AppearancesLarge.Appearance = Appearance3
        ButtonTool19.SharedPropsInternal.Caption = "Save"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool19})
        '
        '_frmXeroAPIIntegration_Toolbars_Dock_Area_Left
        '
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 8
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 160)
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left.Name = "_frmXeroAPIIntegration_Toolbars_Dock_Area_Left"
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(8, 596)
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmXeroAPIIntegration_Toolbars_Dock_Area_Right
        '
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(967, 160)
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right.Name = "_frmXeroAPIIntegration_Toolbars_Dock_Area_Right"
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(8, 596)
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmXeroAPIIntegration_Toolbars_Dock_Area_Top
        '
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Top.Name = "_frmXeroAPIIntegration_Toolbars_Dock_Area_Top"
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(975, 160)
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom
        '
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 756)
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom.Name = "_frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom"
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(975, 8)
        Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'grbXeroOAuth20
        '
        Me.grbXeroOAuth20.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbXeroOAuth20.Controls.Add(Me.btnGrandAccessToXero)
        Me.grbXeroOAuth20.Controls.Add(Me.Label1)
        Me.grbXeroOAuth20.Controls.Add(Me.Label6)
        Me.grbXeroOAuth20.Controls.Add(Me.Label2)
        Me.grbXeroOAuth20.Controls.Add(Me.txtXeroClientID)
        Me.grbXeroOAuth20.Controls.Add(Me.txtXeroRedirectURL)
        Me.grbXeroOAuth20.Controls.Add(Me.txtXeroSecret)
        Me.grbXeroOAuth20.Location = New System.Drawing.Point(7, 8)
        Me.grbXeroOAuth20.Name = "grbXeroOAuth20"
        Me.grbXeroOAuth20.Size = New System.Drawing.Size(750, 146)
        Me.grbXeroOAuth20.TabIndex = 23
        Me.grbXeroOAuth20.TabStop = False
        Me.grbXeroOAuth20.Text = "OAuth 2.0 Information"
        '
        'btnGrandAccessToXero
        '
        Me.btnGrandAccessToXero.Location = New System.Drawing.Point(109, 110)
        Me.btnGrandAccessToXero.Name = "btnGrandAccessToXero"
        Me.btnGrandAccessToXero.Size = New System.Drawing.Size(157, 23)
        Me.btnGrandAccessToXero.TabIndex = 15
        Me.btnGrandAccessToXero.Text = "Grant Access To Xero"
        Me.btnGrandAccessToXero.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Client ID:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(23, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Redirect URL:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Secret:"
        '
        'txtXeroClientID
        '
        Me.txtXeroClientID.Location = New System.Drawing.Point(109, 28)
        Me.txtXeroClientID.Name = "txtXeroClientID"
        Me.txtXeroClientID.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtXeroClientID.Size = New System.Drawing.Size(391, 20)
        Me.txtXeroClientID.TabIndex = 4
        '
        'txtXeroRedirectURL
        '
        Me.txtXeroRedirectURL.Location = New System.Drawing.Point(109, 80)
        Me.txtXeroRedirectURL.Name = "txtXeroRedirectURL"
        Me.txtXeroRedirectURL.Size = New System.Drawing.Size(391, 20)
        Me.txtXeroRedirectURL.TabIndex = 6
        '
        'txtXeroSecret
        '
        Me.txtXeroSecret.Location = New System.Drawing.Point(109, 54)
        Me.txtXeroSecret.Name = "txtXeroSecret"
        Me.txtXeroSecret.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtXeroSecret.Size = New System.Drawing.Size(391, 20)
        Me.txtXeroSecret.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnXeroBrowseCompany)
        Me.GroupBox2.Controls.Add(Me.lblCompanyName)
        Me.GroupBox2.Controls.Add(Me.txtCompanyID)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 160)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(750, 67)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Company's detail"
        '
        'btnXeroBrowseCompany
        '
        Me.btnXeroBrowseCompany.Location = New System.Drawing.Point(506, 19)
        Me.btnXeroBrowseCompany.Name = "btnXeroBrowseCompany"
        Me.btnXeroBrowseCompany.Size = New System.Drawing.Size(50, 21)
        Me.btnXeroBrowseCompany.TabIndex = 18
        Me.btnXeroBrowseCompany.Text = "..."
        Me.btnXeroBrowseCompany.UseVisualStyleBackColor = True
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.Location = New System.Drawing.Point(106, 42)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(122, 13)
        Me.lblCompanyName.TabIndex = 17
        Me.lblCompanyName.Text = "Unknown. Please select"
        '
        'txtCompanyID
        '
        Me.txtCompanyID.Location = New System.Drawing.Point(109, 19)
        Me.txtCompanyID.Name = "txtCompanyID"
        Me.txtCompanyID.Size = New System.Drawing.Size(391, 20)
        Me.txtCompanyID.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Company ID:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.tabControlMain)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(8, 160)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(959, 596)
        Me.Panel1.TabIndex = 30
        '
        'tabControlMain
        '
        Me.tabControlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControlMain.Controls.Add(Me.tabXeroConnection)
        Me.tabControlMain.Controls.Add(Me.tabOptions)
        Me.tabControlMain.Location = New System.Drawing.Point(6, 6)
        Me.tabControlMain.Name = "tabControlMain"
        Me.tabControlMain.SelectedIndex = 0
        Me.tabControlMain.Size = New System.Drawing.Size(947, 584)
        Me.tabControlMain.TabIndex = 26
        '
        'tabXeroConnection
        '
        Me.tabXeroConnection.Controls.Add(Me.GroupBox2)
        Me.tabXeroConnection.Controls.Add(Me.grbXeroOAuth20)
        Me.tabXeroConnection.Location = New System.Drawing.Point(4, 22)
        Me.tabXeroConnection.Name = "tabXeroConnection"
        Me.tabXeroConnection.Size = New System.Drawing.Size(842, 434)
        Me.tabXeroConnection.TabIndex = 1
        Me.tabXeroConnection.Text = "Xero Connection"
        Me.tabXeroConnection.UseVisualStyleBackColor = True
        '
        'tabOptions
        '
        Me.tabOptions.Controls.Add(Me.grbOptionsGeneral)
        Me.tabOptions.Controls.Add(Me.GroupBox3)
        Me.tabOptions.Controls.Add(Me.GroupBox1)
        Me.tabOptions.Location = New System.Drawing.Point(4, 22)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOptions.Size = New System.Drawing.Size(939, 558)
        Me.tabOptions.TabIndex = 0
        Me.tabOptions.Text = "Options"
        Me.tabOptions.UseVisualStyleBackColor = True
        '
        'grbOptionsGeneral
        '
        Me.grbOptionsGeneral.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbOptionsGeneral.Controls.Add(Me.txtStoreInitial)
        Me.grbOptionsGeneral.Controls.Add(Me.Label11)
        Me.grbOptionsGeneral.Location = New System.Drawing.Point(7, 8)
        Me.grbOptionsGeneral.Name = "grbOptionsGeneral"
        Me.grbOptionsGeneral.Size = New System.Drawing.Size(924, 60)
        Me.grbOptionsGeneral.TabIndex = 0
        Me.grbOptionsGeneral.TabStop = False
        Me.grbOptionsGeneral.Text = "General"
        '
        'txtStoreInitial
        '
        Me.txtStoreInitial.Location = New System.Drawing.Point(117, 19)
        Me.txtStoreInitial.Name = "txtStoreInitial"
        Me.txtStoreInitial.Size = New System.Drawing.Size(208, 20)
        Me.txtStoreInitial.TabIndex = 14
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(10, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(93, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Store Initial Name:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.txtEODCOGSDeptDefaultDeditAcc)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.txtEODCOGSDeptDefaultCreditAcc)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.txtEODTaxRateNonRevenueAcc)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.txtEODCustomerName)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.txtEODDeptTrackingName)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.CheckBox1)
        Me.GroupBox3.Controls.Add(Me.cboEODAmountType)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.txtEODGLAccount)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 74)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(925, 218)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "End Of Day Sales - Batch Export"
        '
        'txtEODTaxRateNonRevenueAcc
        '
        Me.txtEODTaxRateNonRevenueAcc.Location = New System.Drawing.Point(200, 122)
        Me.txtEODTaxRateNonRevenueAcc.Name = "txtEODTaxRateNonRevenueAcc"
        Me.txtEODTaxRateNonRevenueAcc.Size = New System.Drawing.Size(208, 20)
        Me.txtEODTaxRateNonRevenueAcc.TabIndex = 6
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(23, 125)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(152, 13)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "Tax Rate (Non Revenue Acc):"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(414, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(200, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "(i.e. POS1, POS2 or Retail Manager etc.)"
        '
        'txtEODCustomerName
        '
        Me.txtEODCustomerName.Location = New System.Drawing.Point(200, 42)
        Me.txtEODCustomerName.Name = "txtEODCustomerName"
        Me.txtEODCustomerName.Size = New System.Drawing.Size(208, 20)
        Me.txtEODCustomerName.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(23, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(85, 13)
        Me.Label13.TabIndex = 23
        Me.Label13.Text = "Customer Name:"
        '
        'txtEODDeptTrackingName
        '
        Me.txtEODDeptTrackingName.Location = New System.Drawing.Point(648, 69)
        Me.txtEODDeptTrackingName.Name = "txtEODDeptTrackingName"
        Me.txtEODDeptTrackingName.Size = New System.Drawing.Size(208, 20)
        Me.txtEODDeptTrackingName.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(502, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(112, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Dept. Tracking Name:"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(117, 19)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Enable Sync"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'cboEODAmountType
        '
        Me.cboEODAmountType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEODAmountType.FormattingEnabled = True
        Me.cboEODAmountType.Location = New System.Drawing.Point(200, 68)
        Me.cboEODAmountType.Name = "cboEODAmountType"
        Me.cboEODAmountType.Size = New System.Drawing.Size(208, 21)
        Me.cboEODAmountType.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(23, 71)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Amount Type:"
        '
        'txtEODGLAccount
        '
        Me.txtEODGLAccount.Location = New System.Drawing.Point(200, 95)
        Me.txtEODGLAccount.Name = "txtEODGLAccount"
        Me.txtEODGLAccount.Size = New System.Drawing.Size(208, 20)
        Me.txtEODGLAccount.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(23, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Default Sales GL Acc:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.txtPOIgnoreSupplierNames)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.txtPOGLAccCodeShipping)
        Me.GroupBox1.Controls.Add(Me.txtPOGLAccCode)
        Me.GroupBox1.Controls.Add(Me.chkPOEnableSync)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboPOAmoutType)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 298)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(925, 195)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "PO Goods Receipts"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(114, 165)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(327, 13)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "(Ignore exporting PO Receipt from these suppliers. Seperated by ""|"")"
        '
        'txtPOIgnoreSupplierNames
        '
        Me.txtPOIgnoreSupplierNames.Location = New System.Drawing.Point(117, 107)
        Me.txtPOIgnoreSupplierNames.Multiline = True
        Me.txtPOIgnoreSupplierNames.Name = "txtPOIgnoreSupplierNames"
        Me.txtPOIgnoreSupplierNames.Size = New System.Drawing.Size(679, 55)
        Me.txtPOIgnoreSupplierNames.TabIndex = 4
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(23, 110)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(81, 13)
        Me.Label15.TabIndex = 15
        Me.Label15.Text = "Ignore Supplier:"
        '
        'txtPOGLAccCodeShipping
        '
        Me.txtPOGLAccCodeShipping.Location = New System.Drawing.Point(588, 81)
        Me.txtPOGLAccCodeShipping.Name = "txtPOGLAccCodeShipping"
        Me.txtPOGLAccCodeShipping.Size = New System.Drawing.Size(208, 20)
        Me.txtPOGLAccCodeShipping.TabIndex = 3
        '
        'txtPOGLAccCode
        '
        Me.txtPOGLAccCode.Location = New System.Drawing.Point(117, 81)
        Me.txtPOGLAccCode.Name = "txtPOGLAccCode"
        Me.txtPOGLAccCode.Size = New System.Drawing.Size(208, 20)
        Me.txtPOGLAccCode.TabIndex = 2
        '
        'chkPOEnableSync
        '
        Me.chkPOEnableSync.AutoSize = True
        Me.chkPOEnableSync.Location = New System.Drawing.Point(117, 31)
        Me.chkPOEnableSync.Name = "chkPOEnableSync"
        Me.chkPOEnableSync.Size = New System.Drawing.Size(86, 17)
        Me.chkPOEnableSync.TabIndex = 0
        Me.chkPOEnableSync.Text = "Enable Sync"
        Me.chkPOEnableSync.UseVisualStyleBackColor = True
        Me.chkPOEnableSync.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(464, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(118, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Shipping GL Acc Code:"
        '
        'cboPOAmoutType
        '
        Me.cboPOAmoutType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPOAmoutType.FormattingEnabled = True
        Me.cboPOAmoutType.Location = New System.Drawing.Point(117, 54)
        Me.cboPOAmoutType.Name = "cboPOAmoutType"
        Me.cboPOAmoutType.Size = New System.Drawing.Size(208, 21)
        Me.cboPOAmoutType.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(23, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "GL Acc Code:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Amount Type:"
        '
        'txtEODCOGSDeptDefaultCreditAcc
        '
        Me.txtEODCOGSDeptDefaultCreditAcc.Location = New System.Drawing.Point(648, 95)
        Me.txtEODCOGSDeptDefaultCreditAcc.Name = "txtEODCOGSDeptDefaultCreditAcc"
        Me.txtEODCOGSDeptDefaultCreditAcc.Size = New System.Drawing.Size(208, 20)
        Me.txtEODCOGSDeptDefaultCreditAcc.TabIndex = 5
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(471, 98)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(161, 13)
        Me.Label18.TabIndex = 28
        Me.Label18.Text = "COGS: Dept. Default Credit Acc:"
        '
        'txtEODCOGSDeptDefaultDeditAcc
        '
        Me.txtEODCOGSDeptDefaultDeditAcc.Location = New System.Drawing.Point(648, 121)
        Me.txtEODCOGSDeptDefaultDeditAcc.Name = "txtEODCOGSDeptDefaultDeditAcc"
        Me.txtEODCOGSDeptDefaultDeditAcc.Size = New System.Drawing.Size(208, 20)
        Me.txtEODCOGSDeptDefaultDeditAcc.TabIndex = 7
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(471, 124)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(159, 13)
        Me.Label19.TabIndex = 30
        Me.Label19.Text = "COGS: Dept. Default Dedit Acc:"
        '
        'frmXeroAPIIntegration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(975, 764)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmXeroAPIIntegration_Toolbars_Dock_Area_Top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmXeroAPIIntegration"
        Me.Text = "Xero API Integration"
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbXeroOAuth20.ResumeLayout(False)
        Me.grbXeroOAuth20.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.tabControlMain.ResumeLayout(False)
        Me.tabXeroConnection.ResumeLayout(False)
        Me.tabOptions.ResumeLayout(False)
        Me.grbOptionsGeneral.ResumeLayout(False)
        Me.grbOptionsGeneral.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmXeroAPIIntegration_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmXeroAPIIntegration_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmXeroAPIIntegration_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmXeroAPIIntegration_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents grbXeroOAuth20 As System.Windows.Forms.GroupBox
    Friend WithEvents btnGrandAccessToXero As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtXeroClientID As System.Windows.Forms.TextBox
    Friend WithEvents txtXeroRedirectURL As System.Windows.Forms.TextBox
    Friend WithEvents txtXeroSecret As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents txtCompanyID As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnXeroBrowseCompany As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tabControlMain As System.Windows.Forms.TabControl
    Friend WithEvents tabOptions As System.Windows.Forms.TabPage
    Friend WithEvents chkPOEnableSync As System.Windows.Forms.CheckBox
    Friend WithEvents cboPOAmoutType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tabXeroConnection As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtPOGLAccCode As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPOGLAccCodeShipping As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEODGLAccount As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents cboEODAmountType As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents grbOptionsGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents txtStoreInitial As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtEODDeptTrackingName As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtEODCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtPOIgnoreSupplierNames As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtEODTaxRateNonRevenueAcc As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents txtEODCOGSDeptDefaultDeditAcc As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents txtEODCOGSDeptDefaultCreditAcc As TextBox
    Friend WithEvents Label18 As Label
End Class
