<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsPricesUI
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.grpFentarioNetLogIn = New DevExpress.XtraEditors.GroupControl()
        Me.lcFentarioNetLogIn = New DevExpress.XtraLayout.LayoutControl()
        Me.txePassword = New DevExpress.XtraEditors.TextEdit()
        Me.txeUsername = New DevExpress.XtraEditors.TextEdit()
        Me.lblFentarioNetUser = New DevExpress.XtraEditors.LabelControl()
        Me.lblFentarioNetLink = New System.Windows.Forms.LinkLabel()
        Me.lblFentarioNetPassword = New DevExpress.XtraEditors.LabelControl()
        Me.cmdCheckFentarioNet = New DevExpress.XtraEditors.SimpleButton()
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grpDisplaySettings = New DevExpress.XtraEditors.GroupControl()
        Me.lcDisplaySettings = New DevExpress.XtraLayout.LayoutControl()
        Me.cheShowPrices = New DevExpress.XtraEditors.CheckEdit()
        Me.cheApplyRebate = New DevExpress.XtraEditors.CheckEdit()
        Me.cheApplySurcharge = New DevExpress.XtraEditors.CheckEdit()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grpPriceGroups = New DevExpress.XtraEditors.GroupControl()
        Me.lcPriceGroups = New DevExpress.XtraLayout.LayoutControl()
        Me.lookUpEditPriceLists = New DevExpress.XtraEditors.LookUpEdit()
        Me.IPriceListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.pricelistGridControl = New DevExpress.XtraGrid.GridControl()
        Me.priceGroupsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colPricegroup = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colRebate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.repositoryItemTextEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.colSurcharge = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.pricelistGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.cmdGetPriceGroups = New DevExpress.XtraEditors.SimpleButton()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciPriceLists = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.grpFentarioNetLogIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcFentarioNetLogIn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcFentarioNetLogIn.SuspendLayout()
        CType(Me.txePassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeUsername.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpDisplaySettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcDisplaySettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcDisplaySettings.SuspendLayout()
        CType(Me.cheShowPrices.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cheApplyRebate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cheApplySurcharge.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpPriceGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcPriceGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcPriceGroups.SuspendLayout()
        CType(Me.lookUpEditPriceLists.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IPriceListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pricelistGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.priceGroupsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositoryItemTextEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pricelistGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciPriceLists, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpFentarioNetLogIn
        '
        Me.grpFentarioNetLogIn.Controls.Add(Me.lcFentarioNetLogIn)
        Me.grpFentarioNetLogIn.Location = New System.Drawing.Point(2, 2)
        Me.grpFentarioNetLogIn.Margin = New System.Windows.Forms.Padding(2, 2, 2, 0)
        Me.grpFentarioNetLogIn.Name = "grpFentarioNetLogIn"
        Me.grpFentarioNetLogIn.Padding = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.grpFentarioNetLogIn.Size = New System.Drawing.Size(257, 164)
        Me.grpFentarioNetLogIn.TabIndex = 28
        Me.grpFentarioNetLogIn.Text = "myFENTARIO Login"
        '
        'lcFentarioNetLogIn
        '
        Me.lcFentarioNetLogIn.Controls.Add(Me.txePassword)
        Me.lcFentarioNetLogIn.Controls.Add(Me.txeUsername)
        Me.lcFentarioNetLogIn.Controls.Add(Me.lblFentarioNetUser)
        Me.lcFentarioNetLogIn.Controls.Add(Me.lblFentarioNetLink)
        Me.lcFentarioNetLogIn.Controls.Add(Me.lblFentarioNetPassword)
        Me.lcFentarioNetLogIn.Controls.Add(Me.cmdCheckFentarioNet)
        Me.lcFentarioNetLogIn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcFentarioNetLogIn.Location = New System.Drawing.Point(5, 29)
        Me.lcFentarioNetLogIn.Name = "lcFentarioNetLogIn"
        Me.lcFentarioNetLogIn.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(755, 207, 250, 350)
        Me.lcFentarioNetLogIn.Root = Me.LayoutControlGroup4
        Me.lcFentarioNetLogIn.Size = New System.Drawing.Size(247, 127)
        Me.lcFentarioNetLogIn.TabIndex = 16
        Me.lcFentarioNetLogIn.Text = "lcFentarioNetLogIn"
        '
        'txePassword
        '
        Me.txePassword.Location = New System.Drawing.Point(75, 76)
        Me.txePassword.Name = "txePassword"
        Me.txePassword.Properties.UseSystemPasswordChar = True
        Me.txePassword.Size = New System.Drawing.Size(167, 20)
        Me.txePassword.StyleController = Me.lcFentarioNetLogIn
        Me.txePassword.TabIndex = 17
        '
        'txeUsername
        '
        Me.txeUsername.Location = New System.Drawing.Point(75, 52)
        Me.txeUsername.Name = "txeUsername"
        Me.txeUsername.Size = New System.Drawing.Size(167, 20)
        Me.txeUsername.StyleController = Me.lcFentarioNetLogIn
        Me.txeUsername.TabIndex = 16
        '
        'lblFentarioNetUser
        '
        Me.lblFentarioNetUser.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblFentarioNetUser.Location = New System.Drawing.Point(5, 52)
        Me.lblFentarioNetUser.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.lblFentarioNetUser.Name = "lblFentarioNetUser"
        Me.lblFentarioNetUser.Size = New System.Drawing.Size(66, 13)
        Me.lblFentarioNetUser.StyleController = Me.lcFentarioNetLogIn
        Me.lblFentarioNetUser.TabIndex = 2
        Me.lblFentarioNetUser.Text = "E-Mail"
        '
        'lblFentarioNetLink
        '
        Me.lblFentarioNetLink.LinkArea = New System.Windows.Forms.LinkArea(64, 8)
        Me.lblFentarioNetLink.Location = New System.Drawing.Point(5, 5)
        Me.lblFentarioNetLink.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFentarioNetLink.Name = "lblFentarioNetLink"
        Me.lblFentarioNetLink.Size = New System.Drawing.Size(237, 43)
        Me.lblFentarioNetLink.TabIndex = 15
        Me.lblFentarioNetLink.TabStop = True
        Me.lblFentarioNetLink.Text = "To query and display prices it is necessary to be registered at myFENTARIO."
        Me.lblFentarioNetLink.UseCompatibleTextRendering = True
        '
        'lblFentarioNetPassword
        '
        Me.lblFentarioNetPassword.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblFentarioNetPassword.Location = New System.Drawing.Point(5, 76)
        Me.lblFentarioNetPassword.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.lblFentarioNetPassword.Name = "lblFentarioNetPassword"
        Me.lblFentarioNetPassword.Size = New System.Drawing.Size(66, 13)
        Me.lblFentarioNetPassword.StyleController = Me.lcFentarioNetLogIn
        Me.lblFentarioNetPassword.TabIndex = 11
        Me.lblFentarioNetPassword.Text = "Password"
        '
        'cmdCheckFentarioNet
        '
        Me.cmdCheckFentarioNet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCheckFentarioNet.Location = New System.Drawing.Point(5, 100)
        Me.cmdCheckFentarioNet.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdCheckFentarioNet.Name = "cmdCheckFentarioNet"
        Me.cmdCheckFentarioNet.Size = New System.Drawing.Size(237, 22)
        Me.cmdCheckFentarioNet.StyleController = Me.lcFentarioNetLogIn
        Me.cmdCheckFentarioNet.TabIndex = 8
        Me.cmdCheckFentarioNet.Text = "Check connection"
        '
        'LayoutControlGroup4
        '
        Me.LayoutControlGroup4.CustomizationFormText = "LayoutControlGroup4"
        Me.LayoutControlGroup4.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup4.GroupBordersVisible = False
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem11, Me.LayoutControlItem13, Me.LayoutControlItem14, Me.LayoutControlItem15, Me.LayoutControlItem12, Me.LayoutControlItem16})
        Me.LayoutControlGroup4.Name = "LayoutControlGroup4"
        Me.LayoutControlGroup4.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 3)
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(247, 127)
        Me.LayoutControlGroup4.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.lblFentarioNetUser
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 47)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(70, 24)
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.lblFentarioNetPassword
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(0, 71)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(70, 24)
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.cmdCheckFentarioNet
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(0, 95)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(241, 26)
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.lblFentarioNetLink
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(241, 47)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.txeUsername
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(70, 47)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(171, 24)
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.txePassword
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(70, 71)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(171, 24)
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextVisible = False
        '
        'grpDisplaySettings
        '
        Me.grpDisplaySettings.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpDisplaySettings.Controls.Add(Me.lcDisplaySettings)
        Me.grpDisplaySettings.Location = New System.Drawing.Point(2, 168)
        Me.grpDisplaySettings.Margin = New System.Windows.Forms.Padding(2)
        Me.grpDisplaySettings.Name = "grpDisplaySettings"
        Me.grpDisplaySettings.Size = New System.Drawing.Size(257, 346)
        Me.grpDisplaySettings.TabIndex = 29
        Me.grpDisplaySettings.Text = "Display settings"
        '
        'lcDisplaySettings
        '
        Me.lcDisplaySettings.Controls.Add(Me.cheShowPrices)
        Me.lcDisplaySettings.Controls.Add(Me.cheApplyRebate)
        Me.lcDisplaySettings.Controls.Add(Me.cheApplySurcharge)
        Me.lcDisplaySettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcDisplaySettings.Location = New System.Drawing.Point(2, 23)
        Me.lcDisplaySettings.Name = "lcDisplaySettings"
        Me.lcDisplaySettings.Root = Me.LayoutControlGroup3
        Me.lcDisplaySettings.Size = New System.Drawing.Size(253, 321)
        Me.lcDisplaySettings.TabIndex = 29
        Me.lcDisplaySettings.Text = "lcDisplaySettings"
        '
        'cheShowPrices
        '
        Me.cheShowPrices.EditValue = True
        Me.cheShowPrices.Location = New System.Drawing.Point(5, 5)
        Me.cheShowPrices.Name = "cheShowPrices"
        Me.cheShowPrices.Properties.Caption = "Show prices"
        Me.cheShowPrices.Size = New System.Drawing.Size(243, 20)
        Me.cheShowPrices.StyleController = Me.lcDisplaySettings
        Me.cheShowPrices.TabIndex = 13
        '
        'cheApplyRebate
        '
        Me.cheApplyRebate.Location = New System.Drawing.Point(5, 53)
        Me.cheApplyRebate.Name = "cheApplyRebate"
        Me.cheApplyRebate.Properties.Caption = "Apply rebate"
        Me.cheApplyRebate.Size = New System.Drawing.Size(243, 20)
        Me.cheApplyRebate.StyleController = Me.lcDisplaySettings
        Me.cheApplyRebate.TabIndex = 27
        '
        'cheApplySurcharge
        '
        Me.cheApplySurcharge.Location = New System.Drawing.Point(5, 29)
        Me.cheApplySurcharge.Name = "cheApplySurcharge"
        Me.cheApplySurcharge.Properties.Caption = "Apply surcharge"
        Me.cheApplySurcharge.Size = New System.Drawing.Size(243, 20)
        Me.cheApplySurcharge.StyleController = Me.lcDisplaySettings
        Me.cheApplySurcharge.TabIndex = 28
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.CustomizationFormText = "LayoutControlGroup3"
        Me.LayoutControlGroup3.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup3.GroupBordersVisible = False
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem8, Me.LayoutControlItem9, Me.LayoutControlItem10})
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 3)
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(253, 321)
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.cheShowPrices
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(247, 24)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.cheApplySurcharge
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(247, 24)
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.cheApplyRebate
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(0, 48)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(247, 267)
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextVisible = False
        '
        'grpPriceGroups
        '
        Me.grpPriceGroups.Controls.Add(Me.lcPriceGroups)
        Me.grpPriceGroups.Location = New System.Drawing.Point(261, 2)
        Me.grpPriceGroups.Margin = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.grpPriceGroups.Name = "grpPriceGroups"
        Me.grpPriceGroups.Size = New System.Drawing.Size(569, 512)
        Me.grpPriceGroups.TabIndex = 31
        Me.grpPriceGroups.Text = "Price groups"
        '
        'lcPriceGroups
        '
        Me.lcPriceGroups.Controls.Add(Me.lookUpEditPriceLists)
        Me.lcPriceGroups.Controls.Add(Me.pricelistGridControl)
        Me.lcPriceGroups.Controls.Add(Me.cmdGetPriceGroups)
        Me.lcPriceGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcPriceGroups.Location = New System.Drawing.Point(2, 23)
        Me.lcPriceGroups.Name = "lcPriceGroups"
        Me.lcPriceGroups.Root = Me.LayoutControlGroup2
        Me.lcPriceGroups.Size = New System.Drawing.Size(565, 487)
        Me.lcPriceGroups.TabIndex = 28
        Me.lcPriceGroups.Text = "lcPriceGroups"
        '
        'lookUpEditPriceLists
        '
        Me.lookUpEditPriceLists.Location = New System.Drawing.Point(54, 5)
        Me.lookUpEditPriceLists.Name = "lookUpEditPriceLists"
        Me.lookUpEditPriceLists.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lookUpEditPriceLists.Properties.DataSource = Me.IPriceListBindingSource
        Me.lookUpEditPriceLists.Size = New System.Drawing.Size(412, 20)
        Me.lookUpEditPriceLists.StyleController = Me.lcPriceGroups
        Me.lookUpEditPriceLists.TabIndex = 28
        '
        'IPriceListBindingSource
        '
        Me.IPriceListBindingSource.DataSource = GetType(IPriceList)
        '
        'pricelistGridControl
        '
        Me.pricelistGridControl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pricelistGridControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.pricelistGridControl.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(2)
        Me.pricelistGridControl.Location = New System.Drawing.Point(5, 31)
        Me.pricelistGridControl.MainView = Me.priceGroupsGridView
        Me.pricelistGridControl.Margin = New System.Windows.Forms.Padding(2)
        Me.pricelistGridControl.Name = "pricelistGridControl"
        Me.pricelistGridControl.Padding = New System.Windows.Forms.Padding(3)
        Me.pricelistGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repositoryItemTextEdit})
        Me.pricelistGridControl.Size = New System.Drawing.Size(555, 451)
        Me.pricelistGridControl.TabIndex = 21
        Me.pricelistGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.priceGroupsGridView, Me.pricelistGridView})
        '
        'priceGroupsGridView
        '
        Me.priceGroupsGridView.ActiveFilterEnabled = False
        Me.priceGroupsGridView.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.priceGroupsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colPricegroup, Me.colRebate, Me.colSurcharge})
        Me.priceGroupsGridView.GridControl = Me.pricelistGridControl
        Me.priceGroupsGridView.Name = "priceGroupsGridView"
        Me.priceGroupsGridView.OptionsCustomization.AllowColumnMoving = False
        Me.priceGroupsGridView.OptionsCustomization.AllowSort = False
        Me.priceGroupsGridView.OptionsMenu.EnableColumnMenu = False
        Me.priceGroupsGridView.OptionsMenu.EnableFooterMenu = False
        Me.priceGroupsGridView.OptionsMenu.EnableGroupPanelMenu = False
        Me.priceGroupsGridView.OptionsView.ShowGroupPanel = False
        '
        'colPricegroup
        '
        Me.colPricegroup.Caption = "Price group"
        Me.colPricegroup.DisplayFormat.FormatString = "0.0"
        Me.colPricegroup.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colPricegroup.FieldName = "DisplayName"
        Me.colPricegroup.MinWidth = 10
        Me.colPricegroup.Name = "colPricegroup"
        Me.colPricegroup.OptionsColumn.AllowEdit = False
        Me.colPricegroup.OptionsColumn.AllowIncrementalSearch = False
        Me.colPricegroup.OptionsColumn.AllowMove = False
        Me.colPricegroup.OptionsColumn.AllowShowHide = False
        Me.colPricegroup.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colPricegroup.OptionsColumn.ReadOnly = True
        Me.colPricegroup.OptionsFilter.AllowAutoFilter = False
        Me.colPricegroup.OptionsFilter.AllowFilter = False
        Me.colPricegroup.UnboundType = DevExpress.Data.UnboundColumnType.[String]
        Me.colPricegroup.Visible = True
        Me.colPricegroup.VisibleIndex = 0
        Me.colPricegroup.Width = 20
        '
        'colRebate
        '
        Me.colRebate.Caption = "Rebate in %"
        Me.colRebate.ColumnEdit = Me.repositoryItemTextEdit
        Me.colRebate.FieldName = "Rebate_unbound"
        Me.colRebate.MinWidth = 10
        Me.colRebate.Name = "colRebate"
        Me.colRebate.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colRebate.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colRebate.OptionsColumn.AllowMove = False
        Me.colRebate.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colRebate.OptionsFilter.AllowAutoFilter = False
        Me.colRebate.OptionsFilter.AllowFilter = False
        Me.colRebate.UnboundType = DevExpress.Data.UnboundColumnType.[Decimal]
        Me.colRebate.Visible = True
        Me.colRebate.VisibleIndex = 1
        Me.colRebate.Width = 10
        '
        'repositoryItemTextEdit
        '
        Me.repositoryItemTextEdit.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.repositoryItemTextEdit.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.repositoryItemTextEdit.Appearance.Options.UseBackColor = True
        Me.repositoryItemTextEdit.AppearanceFocused.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.repositoryItemTextEdit.AppearanceFocused.Options.UseBackColor = True
        Me.repositoryItemTextEdit.AutoHeight = False
        Me.repositoryItemTextEdit.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.repositoryItemTextEdit.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.repositoryItemTextEdit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.repositoryItemTextEdit.Name = "repositoryItemTextEdit"
        '
        'colSurcharge
        '
        Me.colSurcharge.Caption = "Surcharge in %"
        Me.colSurcharge.ColumnEdit = Me.repositoryItemTextEdit
        Me.colSurcharge.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colSurcharge.FieldName = "Surcharge_unbound"
        Me.colSurcharge.MinWidth = 10
        Me.colSurcharge.Name = "colSurcharge"
        Me.colSurcharge.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colSurcharge.OptionsColumn.AllowIncrementalSearch = False
        Me.colSurcharge.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colSurcharge.OptionsColumn.AllowMove = False
        Me.colSurcharge.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colSurcharge.OptionsFilter.AllowAutoFilter = False
        Me.colSurcharge.OptionsFilter.AllowFilter = False
        Me.colSurcharge.UnboundType = DevExpress.Data.UnboundColumnType.[Decimal]
        Me.colSurcharge.Visible = True
        Me.colSurcharge.VisibleIndex = 2
        Me.colSurcharge.Width = 10
        '
        'pricelistGridView
        '
        Me.pricelistGridView.GridControl = Me.pricelistGridControl
        Me.pricelistGridView.Name = "pricelistGridView"
        Me.pricelistGridView.OptionsBehavior.FocusLeaveOnTab = True
        '
        'cmdGetPriceGroups
        '
        Me.cmdGetPriceGroups.Location = New System.Drawing.Point(470, 5)
        Me.cmdGetPriceGroups.MaximumSize = New System.Drawing.Size(0, 20)
        Me.cmdGetPriceGroups.MinimumSize = New System.Drawing.Size(0, 20)
        Me.cmdGetPriceGroups.Name = "cmdGetPriceGroups"
        Me.cmdGetPriceGroups.Size = New System.Drawing.Size(90, 20)
        Me.cmdGetPriceGroups.StyleController = Me.lcPriceGroups
        Me.cmdGetPriceGroups.TabIndex = 25
        Me.cmdGetPriceGroups.Text = "Get price lists"
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.CustomizationFormText = "LayoutControlGroup2"
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem7, Me.LayoutControlItem6, Me.LayoutControlItem17})
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 3)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(565, 487)
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.pricelistGridControl
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 26)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(559, 455)
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.cmdGetPriceGroups
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(465, 0)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(0, 26)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(94, 26)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(94, 26)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.lookUpEditPriceLists
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(465, 26)
        Me.LayoutControlItem17.Text = "Preisliste:"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(46, 13)
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.grpPriceGroups)
        Me.lcMain.Controls.Add(Me.grpDisplaySettings)
        Me.lcMain.Controls.Add(Me.grpFentarioNetLogIn)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsFocus.MoveFocusDirection = DevExpress.XtraLayout.MoveFocusDirection.DownThenAcross
        Me.lcMain.Root = Me.LayoutControlGroup1
        Me.lcMain.Size = New System.Drawing.Size(832, 516)
        Me.lcMain.TabIndex = 32
        Me.lcMain.Text = "lcMain"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciPriceLists, Me.LayoutControlItem2, Me.LayoutControlItem3})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(832, 516)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'lciPriceLists
        '
        Me.lciPriceLists.Control = Me.grpFentarioNetLogIn
        Me.lciPriceLists.CustomizationFormText = "lciPriceLists"
        Me.lciPriceLists.Location = New System.Drawing.Point(0, 0)
        Me.lciPriceLists.MaxSize = New System.Drawing.Size(259, 166)
        Me.lciPriceLists.MinSize = New System.Drawing.Size(259, 166)
        Me.lciPriceLists.Name = "lciPriceLists"
        Me.lciPriceLists.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciPriceLists.Size = New System.Drawing.Size(259, 166)
        Me.lciPriceLists.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciPriceLists.TextSize = New System.Drawing.Size(0, 0)
        Me.lciPriceLists.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.grpDisplaySettings
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 166)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(104, 24)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(259, 348)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.grpPriceGroups
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(259, 0)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(104, 24)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(571, 514)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'SettingsPricesUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimumSize = New System.Drawing.Size(575, 305)
        Me.Name = "SettingsPricesUI"
        Me.Size = New System.Drawing.Size(832, 516)
        CType(Me.grpFentarioNetLogIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcFentarioNetLogIn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcFentarioNetLogIn.ResumeLayout(False)
        CType(Me.txePassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeUsername.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpDisplaySettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcDisplaySettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcDisplaySettings.ResumeLayout(False)
        CType(Me.cheShowPrices.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cheApplyRebate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cheApplySurcharge.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpPriceGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcPriceGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcPriceGroups.ResumeLayout(False)
        CType(Me.lookUpEditPriceLists.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IPriceListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pricelistGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.priceGroupsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositoryItemTextEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pricelistGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciPriceLists, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFentarioNetLink As System.Windows.Forms.LinkLabel
    Friend WithEvents IPriceListBindingSource As System.Windows.Forms.BindingSource
    Private WithEvents grpFentarioNetLogIn As DevExpress.XtraEditors.GroupControl
    Private WithEvents lblFentarioNetPassword As DevExpress.XtraEditors.LabelControl
    Private WithEvents lblFentarioNetUser As DevExpress.XtraEditors.LabelControl
    Private WithEvents cmdCheckFentarioNet As DevExpress.XtraEditors.SimpleButton
    Private WithEvents grpDisplaySettings As DevExpress.XtraEditors.GroupControl
    Private WithEvents cheApplySurcharge As DevExpress.XtraEditors.CheckEdit
    Private WithEvents cheShowPrices As DevExpress.XtraEditors.CheckEdit
    Private WithEvents cheApplyRebate As DevExpress.XtraEditors.CheckEdit
    Private WithEvents grpPriceGroups As DevExpress.XtraEditors.GroupControl
    Private WithEvents cmdGetPriceGroups As DevExpress.XtraEditors.SimpleButton
    Private WithEvents pricelistGridControl As DevExpress.XtraGrid.GridControl
    Private WithEvents priceGroupsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Private WithEvents repositoryItemTextEdit As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Private WithEvents pricelistGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Private WithEvents lcPriceGroups As DevExpress.XtraLayout.LayoutControl
    Private WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Private WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Private WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Private WithEvents lciPriceLists As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents colPricegroup As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents colRebate As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents colSurcharge As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents lcFentarioNetLogIn As DevExpress.XtraLayout.LayoutControl
    Private WithEvents LayoutControlGroup4 As DevExpress.XtraLayout.LayoutControlGroup
    Private WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents lcDisplaySettings As DevExpress.XtraLayout.LayoutControl
    Private WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Private WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents txePassword As DevExpress.XtraEditors.TextEdit
    Private WithEvents txeUsername As DevExpress.XtraEditors.TextEdit
    Private WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents lookUpEditPriceLists As DevExpress.XtraEditors.LookUpEdit
    Private WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem

End Class
