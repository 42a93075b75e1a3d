Partial Class StandardControlBoxesPanelAdditional
    Inherits AbstractSubPanel

    'Hinweis: Die folgende Prozedur ist für den Designer von Windows Form erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Der Code-Editor ist nicht dafür geeignet.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.txeSumLightSwitches = New DevExpress.XtraEditors.TextEdit()
        Me.txeSumRelay = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEMModulesSD = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEMCModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEMModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountEASYASEPModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.btnDeleteAll = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.gridBoxesAndComponents = New CYSADEX.Core.Forms.UnfocusableGridControl()
        Me.gridViewBoxesAndComponents = New CYSADEX.Core.Forms.UnfocusableGridView()
        Me.colType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDisplayName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colQuantity = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colOrderCode = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.tcProductTypes = New DevExpress.XtraTab.XtraTabControl()
        Me.tpStandardControlBoxes = New DevExpress.XtraTab.XtraTabPage()
        Me.lcStandardControlBox = New DevExpress.XtraLayout.LayoutControl()
        Me.txeControlboxName = New DevExpress.XtraEditors.TextEdit()
        Me.btnSCBApply = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSCBAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.mevSCBProduct = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.txeSCBCount = New DevExpress.XtraEditors.TextEdit()
        Me.lueSCBRelayModule = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueSCBController = New DevExpress.XtraEditors.LookUpEdit()
        Me.lcgStandardControlBox = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgStandardControlBoxInternal = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciTNCECBasicSystem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSCBCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSCBProduct = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSCBApply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSCBAdd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControlboxName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSCBController = New DevExpress.XtraLayout.LayoutControlItem()
        Me.tpLooseComponents = New DevExpress.XtraTab.XtraTabPage()
        Me.lcLooseComponents = New DevExpress.XtraLayout.LayoutControl()
        Me.txeLooseComponetsName = New DevExpress.XtraEditors.TextEdit()
        Me.lueLooseComponentsDP = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueLooseComponentsEthernet = New DevExpress.XtraEditors.LookUpEdit()
        Me.mevLCProduct = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.btnLCApply = New DevExpress.XtraEditors.SimpleButton()
        Me.txeLooseComponentCount = New DevExpress.XtraEditors.TextEdit()
        Me.btnLCAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.lcgLooseComponents = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgLooseComponentsInternal = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciLooseComponentCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLCProduct = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLCApply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLCAdd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLooseComponentsEthernet = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLooseComponentsDP = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLooseComponetsName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.tpDisplaysAndControllers = New DevExpress.XtraTab.XtraTabPage()
        Me.lcDisplaysAndControllers = New DevExpress.XtraLayout.LayoutControl()
        Me.txeDisplayName = New DevExpress.XtraEditors.TextEdit()
        Me.lueDACControllerEthernet = New DevExpress.XtraEditors.LookUpEdit()
        Me.chkDACInstalledInControllBox = New DevExpress.XtraEditors.CheckEdit()
        Me.lueDACControllerDP = New DevExpress.XtraEditors.LookUpEdit()
        Me.btnDACApply = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDACAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.mevDACProduct = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.lcgDisplaysAndControllers = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgDisplaysAndControllersInternal = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciDACApply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDACAdd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDACProduct = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDACInstalledInControlBox = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDACController = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDACControllerEthernet = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDisplayName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.picControllerNetInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.lueControllerNet = New DevExpress.XtraEditors.LookUpEdit()
        Me.txeControllerCount = New DevExpress.XtraEditors.TextEdit()
        Me.txeSlavesCount = New DevExpress.XtraEditors.TextEdit()
        Me.txeControllerMinCount = New DevExpress.XtraEditors.TextEdit()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciProductTypes = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgELNOLORBoxesAndComponents = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciBoxesAndComponents = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDelete = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSystemInfo = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciControllerMinCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControllerCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSlaves = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSummaryModules = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciSumASEPModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumASEMModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumASEMCModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumASEMModulesSD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumRelay = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumLightSwitches = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lgControllerNet = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciControllerNet = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControllerNetInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.txeSumLightSwitches.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSumRelay.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMModulesSD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMCModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountEASYASEPModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridBoxesAndComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewBoxesAndComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcProductTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcProductTypes.SuspendLayout()
        Me.tpStandardControlBoxes.SuspendLayout()
        CType(Me.lcStandardControlBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcStandardControlBox.SuspendLayout()
        CType(Me.txeControlboxName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSCBCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueSCBRelayModule.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueSCBController.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgStandardControlBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgStandardControlBoxInternal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTNCECBasicSystem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSCBCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSCBProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSCBApply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSCBAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControlboxName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSCBController, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpLooseComponents.SuspendLayout()
        CType(Me.lcLooseComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcLooseComponents.SuspendLayout()
        CType(Me.txeLooseComponetsName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueLooseComponentsDP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueLooseComponentsEthernet.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeLooseComponentCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgLooseComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgLooseComponentsInternal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLooseComponentCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLCProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLCApply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLCAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLooseComponentsEthernet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLooseComponentsDP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLooseComponetsName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpDisplaysAndControllers.SuspendLayout()
        CType(Me.lcDisplaysAndControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcDisplaysAndControllers.SuspendLayout()
        CType(Me.txeDisplayName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueDACControllerEthernet.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDACInstalledInControllBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueDACControllerDP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgDisplaysAndControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgDisplaysAndControllersInternal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDACApply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDACAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDACProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDACInstalledInControlBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDACController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDACControllerEthernet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDisplayName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picControllerNetInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueControllerNet.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeControllerCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSlavesCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeControllerMinCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciProductTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgELNOLORBoxesAndComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciBoxesAndComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSystemInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerMinCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSlaves, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSummaryModules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEPModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEMModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEMCModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEMModulesSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumRelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumLightSwitches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lgControllerNet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerNet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerNetInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.txeSumLightSwitches)
        Me.lcMain.Controls.Add(Me.txeSumRelay)
        Me.lcMain.Controls.Add(Me.txeCountASEMModulesSD)
        Me.lcMain.Controls.Add(Me.txeCountASEMCModulesFD)
        Me.lcMain.Controls.Add(Me.txeCountASEMModulesFD)
        Me.lcMain.Controls.Add(Me.txeCountEASYASEPModulesFD)
        Me.lcMain.Controls.Add(Me.btnDeleteAll)
        Me.lcMain.Controls.Add(Me.btnDelete)
        Me.lcMain.Controls.Add(Me.gridBoxesAndComponents)
        Me.lcMain.Controls.Add(Me.tcProductTypes)
        Me.lcMain.Controls.Add(Me.picControllerNetInfo)
        Me.lcMain.Controls.Add(Me.lueControllerNet)
        Me.lcMain.Controls.Add(Me.txeControllerCount)
        Me.lcMain.Controls.Add(Me.txeSlavesCount)
        Me.lcMain.Controls.Add(Me.txeControllerMinCount)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1212, 239, 300, 533)
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(1191, 687)
        Me.lcMain.TabIndex = 0
        Me.lcMain.Text = "LayoutControl1"
        '
        'txeSumLightSwitches
        '
        Me.txeSumLightSwitches.Location = New System.Drawing.Point(775, 91)
        Me.txeSumLightSwitches.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeSumLightSwitches.Name = "txeSumLightSwitches"
        Me.txeSumLightSwitches.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSumLightSwitches.Properties.Appearance.Options.UseFont = True
        Me.txeSumLightSwitches.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSumLightSwitches.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSumLightSwitches.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeSumLightSwitches.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeSumLightSwitches.Properties.ReadOnly = True
        Me.txeSumLightSwitches.Size = New System.Drawing.Size(50, 20)
        Me.txeSumLightSwitches.StyleController = Me.lcMain
        Me.txeSumLightSwitches.TabIndex = 33
        '
        'txeSumRelay
        '
        Me.txeSumRelay.Location = New System.Drawing.Point(775, 67)
        Me.txeSumRelay.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeSumRelay.Name = "txeSumRelay"
        Me.txeSumRelay.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSumRelay.Properties.Appearance.Options.UseFont = True
        Me.txeSumRelay.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSumRelay.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSumRelay.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeSumRelay.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeSumRelay.Properties.ReadOnly = True
        Me.txeSumRelay.Size = New System.Drawing.Size(50, 20)
        Me.txeSumRelay.StyleController = Me.lcMain
        Me.txeSumRelay.TabIndex = 32
        '
        'txeCountASEMModulesSD
        '
        Me.txeCountASEMModulesSD.Location = New System.Drawing.Point(775, 43)
        Me.txeCountASEMModulesSD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMModulesSD.Name = "txeCountASEMModulesSD"
        Me.txeCountASEMModulesSD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEMModulesSD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEMModulesSD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEMModulesSD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCountASEMModulesSD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEMModulesSD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEMModulesSD.Properties.ReadOnly = True
        Me.txeCountASEMModulesSD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEMModulesSD.StyleController = Me.lcMain
        Me.txeCountASEMModulesSD.TabIndex = 31
        '
        'txeCountASEMCModulesFD
        '
        Me.txeCountASEMCModulesFD.Location = New System.Drawing.Point(603, 91)
        Me.txeCountASEMCModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMCModulesFD.Name = "txeCountASEMCModulesFD"
        Me.txeCountASEMCModulesFD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEMCModulesFD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEMCModulesFD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEMCModulesFD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCountASEMCModulesFD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEMCModulesFD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEMCModulesFD.Properties.ReadOnly = True
        Me.txeCountASEMCModulesFD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEMCModulesFD.StyleController = Me.lcMain
        Me.txeCountASEMCModulesFD.TabIndex = 30
        '
        'txeCountASEMModulesFD
        '
        Me.txeCountASEMModulesFD.Location = New System.Drawing.Point(603, 67)
        Me.txeCountASEMModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMModulesFD.Name = "txeCountASEMModulesFD"
        Me.txeCountASEMModulesFD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEMModulesFD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEMModulesFD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEMModulesFD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCountASEMModulesFD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEMModulesFD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEMModulesFD.Properties.ReadOnly = True
        Me.txeCountASEMModulesFD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEMModulesFD.StyleController = Me.lcMain
        Me.txeCountASEMModulesFD.TabIndex = 29
        '
        'txeCountEASYASEPModulesFD
        '
        Me.txeCountEASYASEPModulesFD.Location = New System.Drawing.Point(603, 43)
        Me.txeCountEASYASEPModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountEASYASEPModulesFD.Name = "txeCountEASYASEPModulesFD"
        Me.txeCountEASYASEPModulesFD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountEASYASEPModulesFD.Properties.Appearance.Options.UseFont = True
        Me.txeCountEASYASEPModulesFD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountEASYASEPModulesFD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCountEASYASEPModulesFD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountEASYASEPModulesFD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountEASYASEPModulesFD.Properties.ReadOnly = True
        Me.txeCountEASYASEPModulesFD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountEASYASEPModulesFD.StyleController = Me.lcMain
        Me.txeCountEASYASEPModulesFD.TabIndex = 28
        '
        'btnDeleteAll
        '
        Me.btnDeleteAll.Location = New System.Drawing.Point(1071, 396)
        Me.btnDeleteAll.MaximumSize = New System.Drawing.Size(100, 0)
        Me.btnDeleteAll.MinimumSize = New System.Drawing.Size(100, 0)
        Me.btnDeleteAll.Name = "btnDeleteAll"
        Me.btnDeleteAll.Size = New System.Drawing.Size(100, 22)
        Me.btnDeleteAll.StyleController = Me.lcMain
        Me.btnDeleteAll.TabIndex = 27
        Me.btnDeleteAll.Text = "delet all"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(1071, 360)
        Me.btnDelete.MaximumSize = New System.Drawing.Size(100, 0)
        Me.btnDelete.MinimumSize = New System.Drawing.Size(100, 0)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(100, 22)
        Me.btnDelete.StyleController = Me.lcMain
        Me.btnDelete.TabIndex = 25
        Me.btnDelete.TabStop = False
        Me.btnDelete.Text = "delete item"
        '
        'gridBoxesAndComponents
        '
        Me.gridBoxesAndComponents.Cursor = System.Windows.Forms.Cursors.Default
        Me.gridBoxesAndComponents.Location = New System.Drawing.Point(20, 360)
        Me.gridBoxesAndComponents.MainView = Me.gridViewBoxesAndComponents
        Me.gridBoxesAndComponents.Margin = New System.Windows.Forms.Padding(0)
        Me.gridBoxesAndComponents.Name = "gridBoxesAndComponents"
        Me.gridBoxesAndComponents.Size = New System.Drawing.Size(1037, 307)
        Me.gridBoxesAndComponents.TabIndex = 26
        Me.gridBoxesAndComponents.TabStop = False
        Me.gridBoxesAndComponents.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewBoxesAndComponents})
        '
        'gridViewBoxesAndComponents
        '
        Me.gridViewBoxesAndComponents.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colType, Me.colDisplayName, Me.colQuantity, Me.colOrderCode})
        Me.gridViewBoxesAndComponents.GridControl = Me.gridBoxesAndComponents
        Me.gridViewBoxesAndComponents.Name = "gridViewBoxesAndComponents"
        Me.gridViewBoxesAndComponents.OptionsBehavior.AutoSelectAllInEditor = False
        Me.gridViewBoxesAndComponents.OptionsBehavior.Editable = False
        Me.gridViewBoxesAndComponents.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewBoxesAndComponents.OptionsCustomization.AllowFilter = False
        Me.gridViewBoxesAndComponents.OptionsCustomization.AllowSort = False
        Me.gridViewBoxesAndComponents.OptionsMenu.EnableColumnMenu = False
        Me.gridViewBoxesAndComponents.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewBoxesAndComponents.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gridViewBoxesAndComponents.OptionsView.ShowGroupPanel = False
        '
        'colType
        '
        Me.colType.Caption = "Type"
        Me.colType.FieldName = "Type"
        Me.colType.Name = "colType"
        Me.colType.Visible = True
        Me.colType.VisibleIndex = 0
        '
        'colDisplayName
        '
        Me.colDisplayName.Caption = "DisplayName"
        Me.colDisplayName.FieldName = "DisplayName"
        Me.colDisplayName.Name = "colDisplayName"
        Me.colDisplayName.Visible = True
        Me.colDisplayName.VisibleIndex = 1
        '
        'colQuantity
        '
        Me.colQuantity.Caption = "Quantity"
        Me.colQuantity.FieldName = "Quantity"
        Me.colQuantity.Name = "colQuantity"
        Me.colQuantity.Visible = True
        Me.colQuantity.VisibleIndex = 2
        Me.colQuantity.Width = 20
        '
        'colOrderCode
        '
        Me.colOrderCode.Caption = "OrderCode"
        Me.colOrderCode.FieldName = "OrderCode"
        Me.colOrderCode.Name = "colOrderCode"
        Me.colOrderCode.Visible = True
        Me.colOrderCode.VisibleIndex = 3
        '
        'tcProductTypes
        '
        Me.tcProductTypes.Location = New System.Drawing.Point(12, 137)
        Me.tcProductTypes.Name = "tcProductTypes"
        Me.tcProductTypes.SelectedTabPage = Me.tpStandardControlBoxes
        Me.tcProductTypes.Size = New System.Drawing.Size(1171, 192)
        Me.tcProductTypes.TabIndex = 17
        Me.tcProductTypes.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpStandardControlBoxes, Me.tpLooseComponents, Me.tpDisplaysAndControllers})
        Me.tcProductTypes.TabStop = False
        '
        'tpStandardControlBoxes
        '
        Me.tpStandardControlBoxes.Controls.Add(Me.lcStandardControlBox)
        Me.tpStandardControlBoxes.Name = "tpStandardControlBoxes"
        Me.tpStandardControlBoxes.Size = New System.Drawing.Size(1165, 164)
        Me.tpStandardControlBoxes.Text = "StandardControlBoxes"
        '
        'lcStandardControlBox
        '
        Me.lcStandardControlBox.Controls.Add(Me.txeControlboxName)
        Me.lcStandardControlBox.Controls.Add(Me.btnSCBApply)
        Me.lcStandardControlBox.Controls.Add(Me.btnSCBAdd)
        Me.lcStandardControlBox.Controls.Add(Me.mevSCBProduct)
        Me.lcStandardControlBox.Controls.Add(Me.txeSCBCount)
        Me.lcStandardControlBox.Controls.Add(Me.lueSCBRelayModule)
        Me.lcStandardControlBox.Controls.Add(Me.lueSCBController)
        Me.lcStandardControlBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcStandardControlBox.Location = New System.Drawing.Point(0, 0)
        Me.lcStandardControlBox.Name = "lcStandardControlBox"
        Me.lcStandardControlBox.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1042, 141, 493, 560)
        Me.lcStandardControlBox.OptionsFocus.EnableAutoTabOrder = False
        Me.lcStandardControlBox.Root = Me.lcgStandardControlBox
        Me.lcStandardControlBox.Size = New System.Drawing.Size(1165, 164)
        Me.lcStandardControlBox.TabIndex = 0
        Me.lcStandardControlBox.Text = "LayoutControl1"
        '
        'txeControlboxName
        '
        Me.txeControlboxName.Location = New System.Drawing.Point(172, 7)
        Me.txeControlboxName.Name = "txeControlboxName"
        Me.txeControlboxName.Size = New System.Drawing.Size(668, 20)
        Me.txeControlboxName.StyleController = Me.lcStandardControlBox
        Me.txeControlboxName.TabIndex = 10
        '
        'btnSCBApply
        '
        Me.btnSCBApply.Location = New System.Drawing.Point(1058, 43)
        Me.btnSCBApply.MaximumSize = New System.Drawing.Size(100, 22)
        Me.btnSCBApply.MinimumSize = New System.Drawing.Size(100, 22)
        Me.btnSCBApply.Name = "btnSCBApply"
        Me.btnSCBApply.Size = New System.Drawing.Size(100, 22)
        Me.btnSCBApply.StyleController = Me.lcStandardControlBox
        Me.btnSCBApply.TabIndex = 9
        Me.btnSCBApply.Text = "Apply"
        '
        'btnSCBAdd
        '
        Me.btnSCBAdd.Location = New System.Drawing.Point(1058, 7)
        Me.btnSCBAdd.MaximumSize = New System.Drawing.Size(100, 0)
        Me.btnSCBAdd.MinimumSize = New System.Drawing.Size(100, 0)
        Me.btnSCBAdd.Name = "btnSCBAdd"
        Me.btnSCBAdd.Size = New System.Drawing.Size(100, 22)
        Me.btnSCBAdd.StyleController = Me.lcStandardControlBox
        Me.btnSCBAdd.TabIndex = 8
        Me.btnSCBAdd.Text = "add item"
        '
        'mevSCBProduct
        '
        Me.mevSCBProduct.BackColor = System.Drawing.Color.Transparent
        Me.mevSCBProduct.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.mevSCBProduct.Location = New System.Drawing.Point(844, 7)
        Me.mevSCBProduct.Name = "mevSCBProduct"
        Me.mevSCBProduct.ShowAll = False
        Me.mevSCBProduct.Size = New System.Drawing.Size(200, 150)
        Me.mevSCBProduct.TabIndex = 7
        Me.mevSCBProduct.TabStop = False
        '
        'txeSCBCount
        '
        Me.txeSCBCount.Location = New System.Drawing.Point(172, 94)
        Me.txeSCBCount.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeSCBCount.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeSCBCount.Name = "txeSCBCount"
        Me.txeSCBCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSCBCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSCBCount.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeSCBCount.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeSCBCount.Properties.Mask.EditMask = "[0-9]*"
        Me.txeSCBCount.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeSCBCount.Properties.ValidateOnEnterKey = True
        Me.txeSCBCount.Size = New System.Drawing.Size(50, 20)
        Me.txeSCBCount.StyleController = Me.lcStandardControlBox
        Me.txeSCBCount.TabIndex = 6
        '
        'lueSCBRelayModule
        '
        Me.lueSCBRelayModule.Location = New System.Drawing.Point(172, 65)
        Me.lueSCBRelayModule.Name = "lueSCBRelayModule"
        Me.lueSCBRelayModule.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.True
        Me.lueSCBRelayModule.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueSCBRelayModule.Properties.BestFitRowCount = 3
        Me.lueSCBRelayModule.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueSCBRelayModule.Properties.DropDownRows = 3
        Me.lueSCBRelayModule.Properties.NullText = "Bitte auswählen ..."
        Me.lueSCBRelayModule.Properties.PopupFormMinSize = New System.Drawing.Size(10, 10)
        Me.lueSCBRelayModule.Properties.PopupSizeable = False
        Me.lueSCBRelayModule.Properties.PopupWidth = 50
        Me.lueSCBRelayModule.Properties.ShowFooter = False
        Me.lueSCBRelayModule.Properties.ShowHeader = False
        Me.lueSCBRelayModule.Properties.ShowLines = False
        Me.lueSCBRelayModule.Size = New System.Drawing.Size(668, 20)
        Me.lueSCBRelayModule.StyleController = Me.lcStandardControlBox
        Me.lueSCBRelayModule.TabIndex = 5
        '
        'lueSCBController
        '
        Me.lueSCBController.Location = New System.Drawing.Point(172, 36)
        Me.lueSCBController.Name = "lueSCBController"
        Me.lueSCBController.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.True
        Me.lueSCBController.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueSCBController.Properties.BestFitRowCount = 2
        Me.lueSCBController.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueSCBController.Properties.DropDownRows = 2
        Me.lueSCBController.Properties.NullText = "Bitte auswählen ..."
        Me.lueSCBController.Properties.PopupFormMinSize = New System.Drawing.Size(10, 10)
        Me.lueSCBController.Properties.PopupSizeable = False
        Me.lueSCBController.Properties.PopupWidth = c_widthCombobox
        Me.lueSCBController.Properties.ShowFooter = False
        Me.lueSCBController.Properties.ShowHeader = False
        Me.lueSCBController.Properties.ShowLines = False
        Me.lueSCBController.Size = New System.Drawing.Size(668, 20)
        Me.lueSCBController.StyleController = Me.lcStandardControlBox
        Me.lueSCBController.TabIndex = 4
        '
        'lcgStandardControlBox
        '
        Me.lcgStandardControlBox.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgStandardControlBox.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.False
        Me.lcgStandardControlBox.GroupBordersVisible = False
        Me.lcgStandardControlBox.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgStandardControlBoxInternal})
        Me.lcgStandardControlBox.Location = New System.Drawing.Point(0, 0)
        Me.lcgStandardControlBox.Name = "Root"
        Me.lcgStandardControlBox.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgStandardControlBox.Size = New System.Drawing.Size(1165, 164)
        Me.lcgStandardControlBox.Text = "Root"
        Me.lcgStandardControlBox.TextVisible = False
        '
        'lcgStandardControlBoxInternal
        '
        Me.lcgStandardControlBoxInternal.CustomizationFormText = "lcgStandardControlBoxInternal"
        Me.lcgStandardControlBoxInternal.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciTNCECBasicSystem, Me.lciSCBCount, Me.lciSCBProduct, Me.lciSCBApply, Me.lciSCBAdd, Me.lciControlboxName, Me.lciSCBController})
        Me.lcgStandardControlBoxInternal.Location = New System.Drawing.Point(0, 0)
        Me.lcgStandardControlBoxInternal.Name = "lcgStandardControlBoxInternal"
        Me.lcgStandardControlBoxInternal.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgStandardControlBoxInternal.Size = New System.Drawing.Size(1165, 164)
        Me.lcgStandardControlBoxInternal.Spacing = New DevExpress.XtraLayout.Utils.Padding(-1, -1, -1, -1)
        Me.lcgStandardControlBoxInternal.Text = "lcgStandardControlBoxInternal"
        Me.lcgStandardControlBoxInternal.TextVisible = False
        '
        'lciTNCECBasicSystem
        '
        Me.lciTNCECBasicSystem.Control = Me.lueSCBRelayModule
        Me.lciTNCECBasicSystem.CustomizationFormText = "lciSCBRelayModule"
        Me.lciTNCECBasicSystem.Location = New System.Drawing.Point(0, 58)
        Me.lciTNCECBasicSystem.MaxSize = New System.Drawing.Size(0, 29)
        Me.lciTNCECBasicSystem.MinSize = New System.Drawing.Size(194, 29)
        Me.lciTNCECBasicSystem.Name = "lciTNCECBasicSystem"
        Me.lciTNCECBasicSystem.Size = New System.Drawing.Size(837, 29)
        Me.lciTNCECBasicSystem.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciTNCECBasicSystem.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciTNCECBasicSystem.Text = "lciTNCECBasicSystem"
        Me.lciTNCECBasicSystem.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciTNCECBasicSystem.TextSize = New System.Drawing.Size(160, 13)
        Me.lciTNCECBasicSystem.TextToControlDistance = 5
        '
        'lciSCBCount
        '
        Me.lciSCBCount.Control = Me.txeSCBCount
        Me.lciSCBCount.CustomizationFormText = "lciSCBCount"
        Me.lciSCBCount.Location = New System.Drawing.Point(0, 87)
        Me.lciSCBCount.MaxSize = New System.Drawing.Size(0, 29)
        Me.lciSCBCount.MinSize = New System.Drawing.Size(194, 29)
        Me.lciSCBCount.Name = "lciSCBCount"
        Me.lciSCBCount.Size = New System.Drawing.Size(837, 67)
        Me.lciSCBCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSCBCount.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciSCBCount.Text = "lciSCBCount"
        Me.lciSCBCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciSCBCount.TextSize = New System.Drawing.Size(160, 13)
        Me.lciSCBCount.TextToControlDistance = 5
        '
        'lciSCBProduct
        '
        Me.lciSCBProduct.Control = Me.mevSCBProduct
        Me.lciSCBProduct.CustomizationFormText = "lciSCBProduct"
        Me.lciSCBProduct.Location = New System.Drawing.Point(837, 0)
        Me.lciSCBProduct.MaxSize = New System.Drawing.Size(204, 204)
        Me.lciSCBProduct.MinSize = New System.Drawing.Size(204, 154)
        Me.lciSCBProduct.Name = "lciSCBProduct"
        Me.lciSCBProduct.Size = New System.Drawing.Size(204, 154)
        Me.lciSCBProduct.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSCBProduct.Text = "lciSCBProduct"
        Me.lciSCBProduct.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSCBProduct.TextToControlDistance = 0
        Me.lciSCBProduct.TextVisible = False
        '
        'lciSCBApply
        '
        Me.lciSCBApply.Control = Me.btnSCBApply
        Me.lciSCBApply.CustomizationFormText = "lciSCBApply"
        Me.lciSCBApply.Location = New System.Drawing.Point(1041, 36)
        Me.lciSCBApply.MaxSize = New System.Drawing.Size(114, 118)
        Me.lciSCBApply.MinSize = New System.Drawing.Size(114, 118)
        Me.lciSCBApply.Name = "lciSCBApply"
        Me.lciSCBApply.Size = New System.Drawing.Size(114, 118)
        Me.lciSCBApply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSCBApply.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 10)
        Me.lciSCBApply.Text = "lciSCBApply"
        Me.lciSCBApply.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSCBApply.TextToControlDistance = 0
        Me.lciSCBApply.TextVisible = False
        '
        'lciSCBAdd
        '
        Me.lciSCBAdd.Control = Me.btnSCBAdd
        Me.lciSCBAdd.CustomizationFormText = "lciSCBAdd"
        Me.lciSCBAdd.Location = New System.Drawing.Point(1041, 0)
        Me.lciSCBAdd.MaxSize = New System.Drawing.Size(114, 36)
        Me.lciSCBAdd.MinSize = New System.Drawing.Size(114, 36)
        Me.lciSCBAdd.Name = "lciSCBAdd"
        Me.lciSCBAdd.Size = New System.Drawing.Size(114, 36)
        Me.lciSCBAdd.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSCBAdd.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 10)
        Me.lciSCBAdd.Text = "lciSCBAdd"
        Me.lciSCBAdd.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSCBAdd.TextToControlDistance = 0
        Me.lciSCBAdd.TextVisible = False
        '
        'lciControlboxName
        '
        Me.lciControlboxName.Control = Me.txeControlboxName
        Me.lciControlboxName.CustomizationFormText = "Controlbox name:"
        Me.lciControlboxName.Location = New System.Drawing.Point(0, 0)
        Me.lciControlboxName.MaxSize = New System.Drawing.Size(0, 29)
        Me.lciControlboxName.MinSize = New System.Drawing.Size(194, 29)
        Me.lciControlboxName.Name = "lciControlboxName"
        Me.lciControlboxName.Size = New System.Drawing.Size(837, 29)
        Me.lciControlboxName.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControlboxName.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciControlboxName.Text = "lciControlboxName"
        Me.lciControlboxName.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciControlboxName.TextSize = New System.Drawing.Size(160, 13)
        Me.lciControlboxName.TextToControlDistance = 5
        '
        'lciSCBController
        '
        Me.lciSCBController.Control = Me.lueSCBController
        Me.lciSCBController.CustomizationFormText = "lciSCBController"
        Me.lciSCBController.Location = New System.Drawing.Point(0, 29)
        Me.lciSCBController.MaxSize = New System.Drawing.Size(0, 29)
        Me.lciSCBController.MinSize = New System.Drawing.Size(194, 29)
        Me.lciSCBController.Name = "lciSCBController"
        Me.lciSCBController.Size = New System.Drawing.Size(837, 29)
        Me.lciSCBController.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSCBController.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciSCBController.Text = "lciSCBController"
        Me.lciSCBController.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciSCBController.TextSize = New System.Drawing.Size(160, 13)
        Me.lciSCBController.TextToControlDistance = 5
        Me.lciSCBController.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'tpLooseComponents
        '
        Me.tpLooseComponents.Controls.Add(Me.lcLooseComponents)
        Me.tpLooseComponents.Name = "tpLooseComponents"
        Me.tpLooseComponents.Size = New System.Drawing.Size(1165, 164)
        Me.tpLooseComponents.Text = "LooseComponents"
        '
        'lcLooseComponents
        '
        Me.lcLooseComponents.Controls.Add(Me.txeLooseComponetsName)
        Me.lcLooseComponents.Controls.Add(Me.lueLooseComponentsDP)
        Me.lcLooseComponents.Controls.Add(Me.lueLooseComponentsEthernet)
        Me.lcLooseComponents.Controls.Add(Me.mevLCProduct)
        Me.lcLooseComponents.Controls.Add(Me.btnLCApply)
        Me.lcLooseComponents.Controls.Add(Me.txeLooseComponentCount)
        Me.lcLooseComponents.Controls.Add(Me.btnLCAdd)
        Me.lcLooseComponents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcLooseComponents.Location = New System.Drawing.Point(0, 0)
        Me.lcLooseComponents.Name = "lcLooseComponents"
        Me.lcLooseComponents.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(760, 79, 250, 350)
        Me.lcLooseComponents.OptionsFocus.EnableAutoTabOrder = False
        Me.lcLooseComponents.Root = Me.lcgLooseComponents
        Me.lcLooseComponents.Size = New System.Drawing.Size(1165, 164)
        Me.lcLooseComponents.TabIndex = 0
        Me.lcLooseComponents.Text = "LayoutControl1"
        '
        'txeLooseComponetsName
        '
        Me.txeLooseComponetsName.Location = New System.Drawing.Point(147, 7)
        Me.txeLooseComponetsName.Name = "txeLooseComponetsName"
        Me.txeLooseComponetsName.Size = New System.Drawing.Size(693, 20)
        Me.txeLooseComponetsName.StyleController = Me.lcLooseComponents
        Me.txeLooseComponetsName.TabIndex = 17
        '
        'lueLooseComponentsDP
        '
        Me.lueLooseComponentsDP.Location = New System.Drawing.Point(147, 36)
        Me.lueLooseComponentsDP.Name = "lueLooseComponentsDP"
        Me.lueLooseComponentsDP.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.lueLooseComponentsDP.Properties.BestFitRowCount = 3
        Me.lueLooseComponentsDP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueLooseComponentsDP.Properties.DropDownRows = 5
        Me.lueLooseComponentsDP.Properties.NullText = "Bitte auswählen ..."
        Me.lueLooseComponentsDP.Properties.ShowFooter = False
        Me.lueLooseComponentsDP.Properties.ShowHeader = False
        Me.lueLooseComponentsDP.Properties.ShowLines = False
        Me.lueLooseComponentsDP.Size = New System.Drawing.Size(693, 20)
        Me.lueLooseComponentsDP.StyleController = Me.lcLooseComponents
        Me.lueLooseComponentsDP.TabIndex = 11
        '
        'lueLooseComponentsEthernet
        '
        Me.lueLooseComponentsEthernet.Location = New System.Drawing.Point(147, 65)
        Me.lueLooseComponentsEthernet.Name = "lueLooseComponentsEthernet"
        Me.lueLooseComponentsEthernet.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.lueLooseComponentsEthernet.Properties.BestFitRowCount = 3
        Me.lueLooseComponentsEthernet.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueLooseComponentsEthernet.Properties.DropDownRows = 3
        Me.lueLooseComponentsEthernet.Properties.NullText = "Bitte auswählen ..."
        Me.lueLooseComponentsEthernet.Properties.ShowFooter = False
        Me.lueLooseComponentsEthernet.Properties.ShowHeader = False
        Me.lueLooseComponentsEthernet.Properties.ShowLines = False
        Me.lueLooseComponentsEthernet.Size = New System.Drawing.Size(693, 20)
        Me.lueLooseComponentsEthernet.StyleController = Me.lcLooseComponents
        Me.lueLooseComponentsEthernet.TabIndex = 12
        '
        'mevLCProduct
        '
        Me.mevLCProduct.BackColor = System.Drawing.Color.Transparent
        Me.mevLCProduct.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.mevLCProduct.Location = New System.Drawing.Point(844, 7)
        Me.mevLCProduct.Name = "mevLCProduct"
        Me.mevLCProduct.ShowAll = False
        Me.mevLCProduct.Size = New System.Drawing.Size(200, 150)
        Me.mevLCProduct.TabIndex = 14
        Me.mevLCProduct.TabStop = False
        '
        'btnLCApply
        '
        Me.btnLCApply.Location = New System.Drawing.Point(1058, 43)
        Me.btnLCApply.MaximumSize = New System.Drawing.Size(100, 22)
        Me.btnLCApply.MinimumSize = New System.Drawing.Size(100, 22)
        Me.btnLCApply.Name = "btnLCApply"
        Me.btnLCApply.Size = New System.Drawing.Size(100, 22)
        Me.btnLCApply.StyleController = Me.lcLooseComponents
        Me.btnLCApply.TabIndex = 16
        Me.btnLCApply.Text = "Apply"
        '
        'txeLooseComponentCount
        '
        Me.txeLooseComponentCount.Location = New System.Drawing.Point(147, 94)
        Me.txeLooseComponentCount.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeLooseComponentCount.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeLooseComponentCount.Name = "txeLooseComponentCount"
        Me.txeLooseComponentCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeLooseComponentCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeLooseComponentCount.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeLooseComponentCount.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeLooseComponentCount.Properties.Mask.EditMask = "[0-9]*"
        Me.txeLooseComponentCount.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeLooseComponentCount.Properties.ValidateOnEnterKey = True
        Me.txeLooseComponentCount.Size = New System.Drawing.Size(50, 20)
        Me.txeLooseComponentCount.StyleController = Me.lcLooseComponents
        Me.txeLooseComponentCount.TabIndex = 13
        '
        'btnLCAdd
        '
        Me.btnLCAdd.Location = New System.Drawing.Point(1058, 7)
        Me.btnLCAdd.Name = "btnLCAdd"
        Me.btnLCAdd.Size = New System.Drawing.Size(100, 22)
        Me.btnLCAdd.StyleController = Me.lcLooseComponents
        Me.btnLCAdd.TabIndex = 15
        Me.btnLCAdd.Text = "add item"
        '
        'lcgLooseComponents
        '
        Me.lcgLooseComponents.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgLooseComponents.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.False
        Me.lcgLooseComponents.GroupBordersVisible = False
        Me.lcgLooseComponents.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgLooseComponentsInternal})
        Me.lcgLooseComponents.Location = New System.Drawing.Point(0, 0)
        Me.lcgLooseComponents.Name = "lcgLooseComponents"
        Me.lcgLooseComponents.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgLooseComponents.Size = New System.Drawing.Size(1165, 164)
        Me.lcgLooseComponents.Text = "lcgLooseComponents"
        Me.lcgLooseComponents.TextVisible = False
        '
        'lcgLooseComponentsInternal
        '
        Me.lcgLooseComponentsInternal.CustomizationFormText = "lcgLooseComponentsInternal"
        Me.lcgLooseComponentsInternal.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciLooseComponentCount, Me.lciLCProduct, Me.lciLCApply, Me.lciLCAdd, Me.lciLooseComponentsEthernet, Me.lciLooseComponentsDP, Me.lciLooseComponetsName})
        Me.lcgLooseComponentsInternal.Location = New System.Drawing.Point(0, 0)
        Me.lcgLooseComponentsInternal.Name = "lcgLooseComponentsInternal"
        Me.lcgLooseComponentsInternal.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgLooseComponentsInternal.Size = New System.Drawing.Size(1165, 164)
        Me.lcgLooseComponentsInternal.Spacing = New DevExpress.XtraLayout.Utils.Padding(-1, -1, -1, -1)
        Me.lcgLooseComponentsInternal.Text = "lcgLooseComponentsInternal"
        Me.lcgLooseComponentsInternal.TextVisible = False
        '
        'lciLooseComponentCount
        '
        Me.lciLooseComponentCount.Control = Me.txeLooseComponentCount
        Me.lciLooseComponentCount.CustomizationFormText = "lciLooseComponentCount"
        Me.lciLooseComponentCount.Location = New System.Drawing.Point(0, 87)
        Me.lciLooseComponentCount.MaxSize = New System.Drawing.Size(0, 34)
        Me.lciLooseComponentCount.MinSize = New System.Drawing.Size(194, 29)
        Me.lciLooseComponentCount.Name = "lciLooseComponentCount"
        Me.lciLooseComponentCount.Size = New System.Drawing.Size(837, 67)
        Me.lciLooseComponentCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLooseComponentCount.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciLooseComponentCount.Text = "lciLooseComponentCount"
        Me.lciLooseComponentCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciLooseComponentCount.TextSize = New System.Drawing.Size(135, 13)
        Me.lciLooseComponentCount.TextToControlDistance = 5
        '
        'lciLCProduct
        '
        Me.lciLCProduct.Control = Me.mevLCProduct
        Me.lciLCProduct.CustomizationFormText = "lciLCProduct"
        Me.lciLCProduct.Location = New System.Drawing.Point(837, 0)
        Me.lciLCProduct.MaxSize = New System.Drawing.Size(204, 154)
        Me.lciLCProduct.MinSize = New System.Drawing.Size(204, 154)
        Me.lciLCProduct.Name = "lciLCProduct"
        Me.lciLCProduct.Size = New System.Drawing.Size(204, 154)
        Me.lciLCProduct.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLCProduct.Text = "lciLCProduct"
        Me.lciLCProduct.TextSize = New System.Drawing.Size(0, 0)
        Me.lciLCProduct.TextToControlDistance = 0
        Me.lciLCProduct.TextVisible = False
        '
        'lciLCApply
        '
        Me.lciLCApply.Control = Me.btnLCApply
        Me.lciLCApply.CustomizationFormText = "lciLCApply"
        Me.lciLCApply.Location = New System.Drawing.Point(1041, 36)
        Me.lciLCApply.MaxSize = New System.Drawing.Size(114, 118)
        Me.lciLCApply.MinSize = New System.Drawing.Size(114, 118)
        Me.lciLCApply.Name = "lciLCApply"
        Me.lciLCApply.Size = New System.Drawing.Size(114, 118)
        Me.lciLCApply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLCApply.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 10)
        Me.lciLCApply.Text = "lciLCApply"
        Me.lciLCApply.TextSize = New System.Drawing.Size(0, 0)
        Me.lciLCApply.TextToControlDistance = 0
        Me.lciLCApply.TextVisible = False
        '
        'lciLCAdd
        '
        Me.lciLCAdd.Control = Me.btnLCAdd
        Me.lciLCAdd.CustomizationFormText = "lciLCAdd"
        Me.lciLCAdd.Location = New System.Drawing.Point(1041, 0)
        Me.lciLCAdd.MaxSize = New System.Drawing.Size(114, 36)
        Me.lciLCAdd.MinSize = New System.Drawing.Size(114, 36)
        Me.lciLCAdd.Name = "lciLCAdd"
        Me.lciLCAdd.Size = New System.Drawing.Size(114, 36)
        Me.lciLCAdd.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLCAdd.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 10)
        Me.lciLCAdd.Text = "lciLCAdd"
        Me.lciLCAdd.TextSize = New System.Drawing.Size(0, 0)
        Me.lciLCAdd.TextToControlDistance = 0
        Me.lciLCAdd.TextVisible = False
        '
        'lciLooseComponentsEthernet
        '
        Me.lciLooseComponentsEthernet.Control = Me.lueLooseComponentsEthernet
        Me.lciLooseComponentsEthernet.CustomizationFormText = "lciLooseComponentsEthernet"
        Me.lciLooseComponentsEthernet.Location = New System.Drawing.Point(0, 58)
        Me.lciLooseComponentsEthernet.MaxSize = New System.Drawing.Size(0, 29)
        Me.lciLooseComponentsEthernet.MinSize = New System.Drawing.Size(194, 29)
        Me.lciLooseComponentsEthernet.Name = "lciLooseComponentsEthernet"
        Me.lciLooseComponentsEthernet.Size = New System.Drawing.Size(837, 29)
        Me.lciLooseComponentsEthernet.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLooseComponentsEthernet.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciLooseComponentsEthernet.Text = "lciLooseComponentsEthernet"
        Me.lciLooseComponentsEthernet.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciLooseComponentsEthernet.TextSize = New System.Drawing.Size(135, 13)
        Me.lciLooseComponentsEthernet.TextToControlDistance = 5
        '
        'lciLooseComponentsDP
        '
        Me.lciLooseComponentsDP.Control = Me.lueLooseComponentsDP
        Me.lciLooseComponentsDP.CustomizationFormText = "lciLooseComponentsDP"
        Me.lciLooseComponentsDP.Location = New System.Drawing.Point(0, 29)
        Me.lciLooseComponentsDP.MaxSize = New System.Drawing.Size(0, 29)
        Me.lciLooseComponentsDP.MinSize = New System.Drawing.Size(194, 29)
        Me.lciLooseComponentsDP.Name = "lciLooseComponentsDP"
        Me.lciLooseComponentsDP.Size = New System.Drawing.Size(837, 29)
        Me.lciLooseComponentsDP.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLooseComponentsDP.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciLooseComponentsDP.Text = "lciLooseComponentsDP"
        Me.lciLooseComponentsDP.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciLooseComponentsDP.TextSize = New System.Drawing.Size(135, 13)
        Me.lciLooseComponentsDP.TextToControlDistance = 5
        '
        'lciLooseComponetsName
        '
        Me.lciLooseComponetsName.Control = Me.txeLooseComponetsName
        Me.lciLooseComponetsName.CustomizationFormText = "lciLooseComponetsName"
        Me.lciLooseComponetsName.Location = New System.Drawing.Point(0, 0)
        Me.lciLooseComponetsName.MaxSize = New System.Drawing.Size(0, 29)
        Me.lciLooseComponetsName.MinSize = New System.Drawing.Size(194, 29)
        Me.lciLooseComponetsName.Name = "lciLooseComponetsName"
        Me.lciLooseComponetsName.Size = New System.Drawing.Size(837, 29)
        Me.lciLooseComponetsName.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLooseComponetsName.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciLooseComponetsName.Text = "lciLooseComponetsName"
        Me.lciLooseComponetsName.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciLooseComponetsName.TextSize = New System.Drawing.Size(135, 13)
        Me.lciLooseComponetsName.TextToControlDistance = 5
        '
        'tpDisplaysAndControllers
        '
        Me.tpDisplaysAndControllers.Controls.Add(Me.lcDisplaysAndControllers)
        Me.tpDisplaysAndControllers.Name = "tpDisplaysAndControllers"
        Me.tpDisplaysAndControllers.Size = New System.Drawing.Size(1165, 164)
        Me.tpDisplaysAndControllers.Text = "DisplaysAndControllers"
        '
        'lcDisplaysAndControllers
        '
        Me.lcDisplaysAndControllers.Controls.Add(Me.txeDisplayName)
        Me.lcDisplaysAndControllers.Controls.Add(Me.lueDACControllerEthernet)
        Me.lcDisplaysAndControllers.Controls.Add(Me.chkDACInstalledInControllBox)
        Me.lcDisplaysAndControllers.Controls.Add(Me.lueDACControllerDP)
        Me.lcDisplaysAndControllers.Controls.Add(Me.btnDACApply)
        Me.lcDisplaysAndControllers.Controls.Add(Me.btnDACAdd)
        Me.lcDisplaysAndControllers.Controls.Add(Me.mevDACProduct)
        Me.lcDisplaysAndControllers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcDisplaysAndControllers.Location = New System.Drawing.Point(0, 0)
        Me.lcDisplaysAndControllers.Name = "lcDisplaysAndControllers"
        Me.lcDisplaysAndControllers.OptionsFocus.EnableAutoTabOrder = False
        Me.lcDisplaysAndControllers.Root = Me.lcgDisplaysAndControllers
        Me.lcDisplaysAndControllers.Size = New System.Drawing.Size(1165, 164)
        Me.lcDisplaysAndControllers.TabIndex = 0
        Me.lcDisplaysAndControllers.Text = "LayoutControl1"
        '
        'txeDisplayName
        '
        Me.txeDisplayName.Location = New System.Drawing.Point(147, 7)
        Me.txeDisplayName.Name = "txeDisplayName"
        Me.txeDisplayName.Size = New System.Drawing.Size(693, 20)
        Me.txeDisplayName.StyleController = Me.lcDisplaysAndControllers
        Me.txeDisplayName.TabIndex = 25
        '
        'lueDACControllerEthernet
        '
        Me.lueDACControllerEthernet.Location = New System.Drawing.Point(147, 65)
        Me.lueDACControllerEthernet.Name = "lueDACControllerEthernet"
        Me.lueDACControllerEthernet.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueDACControllerEthernet.Properties.BestFitRowCount = 2
        Me.lueDACControllerEthernet.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueDACControllerEthernet.Properties.DropDownRows = 1
        Me.lueDACControllerEthernet.Properties.NullText = "Bitte auswählen ..."
        Me.lueDACControllerEthernet.Properties.PopupFormMinSize = New System.Drawing.Size(10, 10)
        Me.lueDACControllerEthernet.Properties.PopupSizeable = False
        Me.lueDACControllerEthernet.Properties.PopupWidth = c_widthCombobox
        Me.lueDACControllerEthernet.Properties.ShowFooter = False
        Me.lueDACControllerEthernet.Properties.ShowHeader = False
        Me.lueDACControllerEthernet.Properties.ShowLines = False
        Me.lueDACControllerEthernet.Size = New System.Drawing.Size(693, 20)
        Me.lueDACControllerEthernet.StyleController = Me.lcDisplaysAndControllers
        Me.lueDACControllerEthernet.TabIndex = 19
        '
        'chkDACInstalledInControllBox
        '
        Me.chkDACInstalledInControllBox.EditValue = True
        Me.chkDACInstalledInControllBox.Location = New System.Drawing.Point(147, 94)
        Me.chkDACInstalledInControllBox.Name = "chkDACInstalledInControllBox"
        Me.chkDACInstalledInControllBox.Properties.Caption = ""
        Me.chkDACInstalledInControllBox.Size = New System.Drawing.Size(693, 19)
        Me.chkDACInstalledInControllBox.StyleController = Me.lcDisplaysAndControllers
        Me.chkDACInstalledInControllBox.TabIndex = 20
        '
        'lueDACControllerDP
        '
        Me.lueDACControllerDP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lueDACControllerDP.Location = New System.Drawing.Point(147, 36)
        Me.lueDACControllerDP.Name = "lueDACControllerDP"
        Me.lueDACControllerDP.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueDACControllerDP.Properties.BestFitRowCount = 3
        Me.lueDACControllerDP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueDACControllerDP.Properties.DropDownRows = 3
        Me.lueDACControllerDP.Properties.NullText = "Bitte auswählen ..."
        Me.lueDACControllerDP.Properties.PopupFormMinSize = New System.Drawing.Size(10, 10)
        Me.lueDACControllerDP.Properties.PopupSizeable = False
        Me.lueDACControllerDP.Properties.PopupWidth = c_widthCombobox
        Me.lueDACControllerDP.Properties.ShowFooter = False
        Me.lueDACControllerDP.Properties.ShowHeader = False
        Me.lueDACControllerDP.Properties.ShowLines = False
        Me.lueDACControllerDP.Size = New System.Drawing.Size(693, 20)
        Me.lueDACControllerDP.StyleController = Me.lcDisplaysAndControllers
        Me.lueDACControllerDP.TabIndex = 18
        '
        'btnDACApply
        '
        Me.btnDACApply.Location = New System.Drawing.Point(1058, 43)
        Me.btnDACApply.MaximumSize = New System.Drawing.Size(100, 22)
        Me.btnDACApply.MinimumSize = New System.Drawing.Size(100, 22)
        Me.btnDACApply.Name = "btnDACApply"
        Me.btnDACApply.Size = New System.Drawing.Size(100, 22)
        Me.btnDACApply.StyleController = Me.lcDisplaysAndControllers
        Me.btnDACApply.TabIndex = 24
        Me.btnDACApply.Text = "Apply"
        '
        'btnDACAdd
        '
        Me.btnDACAdd.Location = New System.Drawing.Point(1058, 7)
        Me.btnDACAdd.MaximumSize = New System.Drawing.Size(100, 22)
        Me.btnDACAdd.MinimumSize = New System.Drawing.Size(100, 22)
        Me.btnDACAdd.Name = "btnDACAdd"
        Me.btnDACAdd.Size = New System.Drawing.Size(100, 22)
        Me.btnDACAdd.StyleController = Me.lcDisplaysAndControllers
        Me.btnDACAdd.TabIndex = 23
        Me.btnDACAdd.Text = "add item"
        '
        'mevDACProduct
        '
        Me.mevDACProduct.BackColor = System.Drawing.Color.Transparent
        Me.mevDACProduct.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.mevDACProduct.Location = New System.Drawing.Point(844, 7)
        Me.mevDACProduct.Name = "mevDACProduct"
        Me.mevDACProduct.ShowAll = False
        Me.mevDACProduct.Size = New System.Drawing.Size(200, 150)
        Me.mevDACProduct.TabIndex = 22
        Me.mevDACProduct.TabStop = False
        '
        'lcgDisplaysAndControllers
        '
        Me.lcgDisplaysAndControllers.CustomizationFormText = "LayoutControlGroup3"
        Me.lcgDisplaysAndControllers.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.False
        Me.lcgDisplaysAndControllers.GroupBordersVisible = False
        Me.lcgDisplaysAndControllers.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgDisplaysAndControllersInternal})
        Me.lcgDisplaysAndControllers.Location = New System.Drawing.Point(0, 0)
        Me.lcgDisplaysAndControllers.Name = "lcgDisplaysAndControllers"
        Me.lcgDisplaysAndControllers.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgDisplaysAndControllers.Size = New System.Drawing.Size(1165, 164)
        Me.lcgDisplaysAndControllers.Text = "lcgDisplaysAndControllers"
        Me.lcgDisplaysAndControllers.TextVisible = False
        '
        'lcgDisplaysAndControllersInternal
        '
        Me.lcgDisplaysAndControllersInternal.CustomizationFormText = "lcgDisplaysAndControllersInternal"
        Me.lcgDisplaysAndControllersInternal.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciDACApply, Me.lciDACAdd, Me.lciDACProduct, Me.lciDACInstalledInControlBox, Me.lciDACController, Me.lciDACControllerEthernet, Me.lciDisplayName})
        Me.lcgDisplaysAndControllersInternal.Location = New System.Drawing.Point(0, 0)
        Me.lcgDisplaysAndControllersInternal.Name = "lcgDisplaysAndControllersInternal"
        Me.lcgDisplaysAndControllersInternal.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgDisplaysAndControllersInternal.Size = New System.Drawing.Size(1165, 164)
        Me.lcgDisplaysAndControllersInternal.Spacing = New DevExpress.XtraLayout.Utils.Padding(-1, -1, -1, -1)
        Me.lcgDisplaysAndControllersInternal.Text = "lcgDisplaysAndControllersInternal"
        Me.lcgDisplaysAndControllersInternal.TextVisible = False
        '
        'lciDACApply
        '
        Me.lciDACApply.Control = Me.btnDACApply
        Me.lciDACApply.CustomizationFormText = "lciDACApply"
        Me.lciDACApply.Location = New System.Drawing.Point(1041, 36)
        Me.lciDACApply.MaxSize = New System.Drawing.Size(114, 118)
        Me.lciDACApply.MinSize = New System.Drawing.Size(114, 118)
        Me.lciDACApply.Name = "lciDACApply"
        Me.lciDACApply.Size = New System.Drawing.Size(114, 118)
        Me.lciDACApply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDACApply.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 10)
        Me.lciDACApply.Text = "lciDACApply"
        Me.lciDACApply.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDACApply.TextToControlDistance = 0
        Me.lciDACApply.TextVisible = False
        '
        'lciDACAdd
        '
        Me.lciDACAdd.Control = Me.btnDACAdd
        Me.lciDACAdd.CustomizationFormText = "lciDACAdd"
        Me.lciDACAdd.Location = New System.Drawing.Point(1041, 0)
        Me.lciDACAdd.MaxSize = New System.Drawing.Size(114, 36)
        Me.lciDACAdd.MinSize = New System.Drawing.Size(114, 36)
        Me.lciDACAdd.Name = "lciDACAdd"
        Me.lciDACAdd.Size = New System.Drawing.Size(114, 36)
        Me.lciDACAdd.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDACAdd.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 10)
        Me.lciDACAdd.Text = "lciDACAdd"
        Me.lciDACAdd.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDACAdd.TextToControlDistance = 0
        Me.lciDACAdd.TextVisible = False
        '
        'lciDACProduct
        '
        Me.lciDACProduct.Control = Me.mevDACProduct
        Me.lciDACProduct.CustomizationFormText = "lciDACProduct"
        Me.lciDACProduct.Location = New System.Drawing.Point(837, 0)
        Me.lciDACProduct.MaxSize = New System.Drawing.Size(204, 154)
        Me.lciDACProduct.MinSize = New System.Drawing.Size(204, 154)
        Me.lciDACProduct.Name = "lciDACProduct"
        Me.lciDACProduct.Size = New System.Drawing.Size(204, 154)
        Me.lciDACProduct.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDACProduct.Text = "lciDACProduct"
        Me.lciDACProduct.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDACProduct.TextToControlDistance = 0
        Me.lciDACProduct.TextVisible = False
        '
        'lciDACInstalledInControlBox
        '
        Me.lciDACInstalledInControlBox.Control = Me.chkDACInstalledInControllBox
        Me.lciDACInstalledInControlBox.CustomizationFormText = "lciDACInstalledInControllBox"
        Me.lciDACInstalledInControlBox.Location = New System.Drawing.Point(0, 87)
        Me.lciDACInstalledInControlBox.MaxSize = New System.Drawing.Size(0, 28)
        Me.lciDACInstalledInControlBox.MinSize = New System.Drawing.Size(163, 28)
        Me.lciDACInstalledInControlBox.Name = "lciDACInstalledInControllBox"
        Me.lciDACInstalledInControlBox.Size = New System.Drawing.Size(837, 67)
        Me.lciDACInstalledInControlBox.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDACInstalledInControlBox.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciDACInstalledInControlBox.Text = "lciDACInstalledInControllBox"
        Me.lciDACInstalledInControlBox.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDACInstalledInControlBox.TextSize = New System.Drawing.Size(135, 13)
        Me.lciDACInstalledInControlBox.TextToControlDistance = 5
        '
        'lciDACController
        '
        Me.lciDACController.Control = Me.lueDACControllerDP
        Me.lciDACController.CustomizationFormText = "lciDACController"
        Me.lciDACController.Location = New System.Drawing.Point(0, 29)
        Me.lciDACController.MaxSize = New System.Drawing.Size(0, 29)
        Me.lciDACController.MinSize = New System.Drawing.Size(194, 29)
        Me.lciDACController.Name = "lciDACController"
        Me.lciDACController.Size = New System.Drawing.Size(837, 29)
        Me.lciDACController.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDACController.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciDACController.Text = "lciDACController"
        Me.lciDACController.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDACController.TextSize = New System.Drawing.Size(135, 13)
        Me.lciDACController.TextToControlDistance = 5
        '
        'lciDACControllerEthernet
        '
        Me.lciDACControllerEthernet.Control = Me.lueDACControllerEthernet
        Me.lciDACControllerEthernet.CustomizationFormText = "lciDACControllerEthernet"
        Me.lciDACControllerEthernet.Location = New System.Drawing.Point(0, 58)
        Me.lciDACControllerEthernet.MaxSize = New System.Drawing.Size(0, 29)
        Me.lciDACControllerEthernet.MinSize = New System.Drawing.Size(194, 29)
        Me.lciDACControllerEthernet.Name = "lciDACControllerEthernet"
        Me.lciDACControllerEthernet.Size = New System.Drawing.Size(837, 29)
        Me.lciDACControllerEthernet.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDACControllerEthernet.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciDACControllerEthernet.Text = "lciDACControllerEthernet"
        Me.lciDACControllerEthernet.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDACControllerEthernet.TextSize = New System.Drawing.Size(135, 13)
        Me.lciDACControllerEthernet.TextToControlDistance = 5
        '
        'lciDisplayName
        '
        Me.lciDisplayName.Control = Me.txeDisplayName
        Me.lciDisplayName.CustomizationFormText = "lciDisplayName"
        Me.lciDisplayName.Location = New System.Drawing.Point(0, 0)
        Me.lciDisplayName.MaxSize = New System.Drawing.Size(0, 29)
        Me.lciDisplayName.MinSize = New System.Drawing.Size(194, 29)
        Me.lciDisplayName.Name = "lciDisplayName"
        Me.lciDisplayName.Size = New System.Drawing.Size(837, 29)
        Me.lciDisplayName.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDisplayName.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciDisplayName.Text = "lciDisplayName"
        Me.lciDisplayName.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDisplayName.TextSize = New System.Drawing.Size(135, 13)
        Me.lciDisplayName.TextToControlDistance = 5
        '
        'picControllerNetInfo
        '
        Me.picControllerNetInfo.EditValue = My.Resources.Resources.info
        Me.picControllerNetInfo.Location = New System.Drawing.Point(1135, 74)
        Me.picControllerNetInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picControllerNetInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picControllerNetInfo.Name = "picControllerNetInfo"
        Me.picControllerNetInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picControllerNetInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picControllerNetInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picControllerNetInfo.Size = New System.Drawing.Size(20, 20)
        Me.picControllerNetInfo.StyleController = Me.lcMain
        ToolTipItem2.Text = "Supertooltip"
        SuperToolTip2.Items.Add(ToolTipItem2)
        Me.picControllerNetInfo.SuperTip = SuperToolTip2
        Me.picControllerNetInfo.TabIndex = 7
        '
        'lueControllerNet
        '
        Me.lueControllerNet.Location = New System.Drawing.Point(1001, 74)
        Me.lueControllerNet.MaximumSize = New System.Drawing.Size(c_widthCombobox, 20)
        Me.lueControllerNet.MinimumSize = New System.Drawing.Size(c_widthCombobox, 20)
        Me.lueControllerNet.Name = "lueControllerNet"
        Me.lueControllerNet.Properties.BestFitRowCount = 2
        Me.lueControllerNet.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueControllerNet.Properties.DropDownRows = 2
        Me.lueControllerNet.Properties.NullText = "Bitte auswählen ..."
        Me.lueControllerNet.Properties.PopupFormMinSize = New System.Drawing.Size(10, 10)
        Me.lueControllerNet.Properties.PopupSizeable = False
        Me.lueControllerNet.Properties.ShowFooter = False
        Me.lueControllerNet.Properties.ShowHeader = False
        Me.lueControllerNet.Properties.ShowLines = False
        Me.lueControllerNet.Size = New System.Drawing.Size(c_widthCombobox, 20)
        Me.lueControllerNet.StyleController = Me.lcMain
        Me.lueControllerNet.TabIndex = 3
        '
        'txeControllerCount
        '
        Me.txeControllerCount.Location = New System.Drawing.Point(308, 43)
        Me.txeControllerCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerCount.Name = "txeControllerCount"
        Me.txeControllerCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeControllerCount.Properties.Appearance.Options.UseFont = True
        Me.txeControllerCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeControllerCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeControllerCount.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeControllerCount.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeControllerCount.Properties.ReadOnly = True
        Me.txeControllerCount.Size = New System.Drawing.Size(50, 20)
        Me.txeControllerCount.StyleController = Me.lcMain
        Me.txeControllerCount.TabIndex = 2
        Me.txeControllerCount.TabStop = False
        '
        'txeSlavesCount
        '
        Me.txeSlavesCount.Location = New System.Drawing.Point(407, 43)
        Me.txeSlavesCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeSlavesCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeSlavesCount.Name = "txeSlavesCount"
        Me.txeSlavesCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSlavesCount.Properties.Appearance.Options.UseFont = True
        Me.txeSlavesCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSlavesCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSlavesCount.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeSlavesCount.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeSlavesCount.Properties.ReadOnly = True
        Me.txeSlavesCount.Size = New System.Drawing.Size(50, 20)
        Me.txeSlavesCount.StyleController = Me.lcMain
        Me.txeSlavesCount.TabIndex = 2
        Me.txeSlavesCount.TabStop = False
        '
        'txeControllerMinCount
        '
        Me.txeControllerMinCount.Location = New System.Drawing.Point(164, 43)
        Me.txeControllerMinCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerMinCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerMinCount.Name = "txeControllerMinCount"
        Me.txeControllerMinCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeControllerMinCount.Properties.Appearance.Options.UseFont = True
        Me.txeControllerMinCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeControllerMinCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeControllerMinCount.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeControllerMinCount.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeControllerMinCount.Properties.ReadOnly = True
        Me.txeControllerMinCount.Size = New System.Drawing.Size(50, 20)
        Me.txeControllerMinCount.StyleController = Me.lcMain
        Me.txeControllerMinCount.TabIndex = 1
        Me.txeControllerMinCount.TabStop = False
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.False
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciProductTypes, Me.lcgELNOLORBoxesAndComponents, Me.lcgSystemInfo, Me.lcgSummaryModules})
        Me.lcgMain.Location = New System.Drawing.Point(0, 0)
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Size = New System.Drawing.Size(1191, 687)
        Me.lcgMain.Text = "lcgMain"
        Me.lcgMain.TextVisible = False
        '
        'lciProductTypes
        '
        Me.lciProductTypes.Control = Me.tcProductTypes
        Me.lciProductTypes.CustomizationFormText = "lciProductTypes"
        Me.lciProductTypes.Location = New System.Drawing.Point(0, 122)
        Me.lciProductTypes.MaxSize = New System.Drawing.Size(0, 199)
        Me.lciProductTypes.MinSize = New System.Drawing.Size(104, 199)
        Me.lciProductTypes.Name = "lciProductTypes"
        Me.lciProductTypes.Size = New System.Drawing.Size(1171, 199)
        Me.lciProductTypes.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciProductTypes.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, -4, 3, 0)
        Me.lciProductTypes.Text = "lciProductTypes"
        Me.lciProductTypes.TextSize = New System.Drawing.Size(0, 0)
        Me.lciProductTypes.TextToControlDistance = 0
        Me.lciProductTypes.TextVisible = False
        '
        'lcgELNOLORBoxesAndComponents
        '
        Me.lcgELNOLORBoxesAndComponents.CustomizationFormText = "lcgBoxesAndComponents"
        Me.lcgELNOLORBoxesAndComponents.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciBoxesAndComponents, Me.lciDelete, Me.LayoutControlItem1})
        Me.lcgELNOLORBoxesAndComponents.Location = New System.Drawing.Point(0, 321)
        Me.lcgELNOLORBoxesAndComponents.Name = "lcgELNOLORBoxesAndComponents"
        Me.lcgELNOLORBoxesAndComponents.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgELNOLORBoxesAndComponents.Size = New System.Drawing.Size(1171, 346)
        Me.lcgELNOLORBoxesAndComponents.Text = "lcgELNOLORBoxesAndComponents"
        '
        'lciBoxesAndComponents
        '
        Me.lciBoxesAndComponents.Control = Me.gridBoxesAndComponents
        Me.lciBoxesAndComponents.CustomizationFormText = "lciBoxesAndComponents"
        Me.lciBoxesAndComponents.Location = New System.Drawing.Point(0, 0)
        Me.lciBoxesAndComponents.MinSize = New System.Drawing.Size(104, 24)
        Me.lciBoxesAndComponents.Name = "lciBoxesAndComponents"
        Me.lciBoxesAndComponents.Size = New System.Drawing.Size(1041, 311)
        Me.lciBoxesAndComponents.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciBoxesAndComponents.Text = "lciBoxesAndComponents"
        Me.lciBoxesAndComponents.TextSize = New System.Drawing.Size(0, 0)
        Me.lciBoxesAndComponents.TextToControlDistance = 0
        Me.lciBoxesAndComponents.TextVisible = False
        '
        'lciDelete
        '
        Me.lciDelete.Control = Me.btnDelete
        Me.lciDelete.CustomizationFormText = "lciDelete"
        Me.lciDelete.Location = New System.Drawing.Point(1041, 0)
        Me.lciDelete.MaxSize = New System.Drawing.Size(114, 36)
        Me.lciDelete.MinSize = New System.Drawing.Size(114, 36)
        Me.lciDelete.Name = "lciDelete"
        Me.lciDelete.Size = New System.Drawing.Size(114, 36)
        Me.lciDelete.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDelete.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 10)
        Me.lciDelete.Text = "lciDelete"
        Me.lciDelete.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDelete.TextToControlDistance = 0
        Me.lciDelete.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.btnDeleteAll
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(1041, 36)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(114, 275)
        Me.LayoutControlItem1.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 10)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'lcgSystemInfo
        '
        Me.lcgSystemInfo.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgSystemInfo.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciControllerMinCount, Me.lciControllerCount, Me.lciSlaves})
        Me.lcgSystemInfo.Location = New System.Drawing.Point(0, 0)
        Me.lcgSystemInfo.Name = "lcgSystemInfo"
        Me.lcgSystemInfo.Size = New System.Drawing.Size(461, 122)
        Me.lcgSystemInfo.Text = "lcgSystemInfo"
        '
        'lciControllerMinCount
        '
        Me.lciControllerMinCount.Control = Me.txeControllerMinCount
        Me.lciControllerMinCount.CustomizationFormText = "lciControllerMinCount"
        Me.lciControllerMinCount.Location = New System.Drawing.Point(0, 0)
        Me.lciControllerMinCount.Name = "lciControllerMinCount"
        Me.lciControllerMinCount.Size = New System.Drawing.Size(194, 79)
        Me.lciControllerMinCount.Text = "lciControllerMinCount"
        Me.lciControllerMinCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciControllerMinCount.TextSize = New System.Drawing.Size(135, 26)
        Me.lciControllerMinCount.TextToControlDistance = 5
        '
        'lciControllerCount
        '
        Me.lciControllerCount.Control = Me.txeControllerCount
        Me.lciControllerCount.CustomizationFormText = "lciControllerCount"
        Me.lciControllerCount.Location = New System.Drawing.Point(194, 0)
        Me.lciControllerCount.Name = "lciControllerCount"
        Me.lciControllerCount.Size = New System.Drawing.Size(144, 79)
        Me.lciControllerCount.Text = "lciControllerCount"
        Me.lciControllerCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.lciControllerCount.TextSize = New System.Drawing.Size(85, 13)
        Me.lciControllerCount.TextToControlDistance = 5
        '
        'lciSlaves
        '
        Me.lciSlaves.Control = Me.txeSlavesCount
        Me.lciSlaves.CustomizationFormText = "lciSlaves"
        Me.lciSlaves.Location = New System.Drawing.Point(338, 0)
        Me.lciSlaves.Name = "lciSlaves"
        Me.lciSlaves.Size = New System.Drawing.Size(99, 79)
        Me.lciSlaves.Text = "lciSlaves"
        Me.lciSlaves.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.lciSlaves.TextSize = New System.Drawing.Size(40, 13)
        Me.lciSlaves.TextToControlDistance = 5
        '
        'lcgSummaryModules
        '
        Me.lcgSummaryModules.CustomizationFormText = "lcgSummaryModules"
        Me.lcgSummaryModules.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSumASEPModulesFD, Me.lciSumASEMModulesFD, Me.lciSumASEMCModulesFD, Me.lciSumASEMModulesSD, Me.lciSumRelay, Me.lciSumLightSwitches, Me.lgControllerNet, Me.EmptySpaceItem3})
        Me.lcgSummaryModules.Location = New System.Drawing.Point(461, 0)
        Me.lcgSummaryModules.Name = "lcgSummaryModules"
        Me.lcgSummaryModules.Size = New System.Drawing.Size(710, 122)
        Me.lcgSummaryModules.Text = "lcgSummaryModules"
        '
        'lciSumASEPModulesFD
        '
        Me.lciSumASEPModulesFD.Control = Me.txeCountEASYASEPModulesFD
        Me.lciSumASEPModulesFD.CustomizationFormText = "lciSumASEPModulesFD"
        Me.lciSumASEPModulesFD.Location = New System.Drawing.Point(0, 0)
        Me.lciSumASEPModulesFD.Name = "lciSumASEPModulesFD"
        Me.lciSumASEPModulesFD.Size = New System.Drawing.Size(172, 24)
        Me.lciSumASEPModulesFD.Text = "lciSumASEPModulesFD"
        Me.lciSumASEPModulesFD.TextSize = New System.Drawing.Size(115, 13)
        '
        'lciSumASEMModulesFD
        '
        Me.lciSumASEMModulesFD.Control = Me.txeCountASEMModulesFD
        Me.lciSumASEMModulesFD.CustomizationFormText = "lciSumASEMModulesFD"
        Me.lciSumASEMModulesFD.Location = New System.Drawing.Point(0, 24)
        Me.lciSumASEMModulesFD.Name = "lciSumASEMModulesFD"
        Me.lciSumASEMModulesFD.Size = New System.Drawing.Size(172, 24)
        Me.lciSumASEMModulesFD.Text = "lciSumASEMModulesFD"
        Me.lciSumASEMModulesFD.TextSize = New System.Drawing.Size(115, 13)
        '
        'lciSumASEMCModulesFD
        '
        Me.lciSumASEMCModulesFD.Control = Me.txeCountASEMCModulesFD
        Me.lciSumASEMCModulesFD.CustomizationFormText = "lciSumASEMCModulesFD"
        Me.lciSumASEMCModulesFD.Location = New System.Drawing.Point(0, 48)
        Me.lciSumASEMCModulesFD.Name = "lciSumASEMCModulesFD"
        Me.lciSumASEMCModulesFD.Size = New System.Drawing.Size(172, 31)
        Me.lciSumASEMCModulesFD.Text = "lciSumASEMCModulesFD"
        Me.lciSumASEMCModulesFD.TextSize = New System.Drawing.Size(115, 13)
        Me.lciSumASEMCModulesFD.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lciSumASEMModulesSD
        '
        Me.lciSumASEMModulesSD.Control = Me.txeCountASEMModulesSD
        Me.lciSumASEMModulesSD.CustomizationFormText = "lciSumASEMModulesSD"
        Me.lciSumASEMModulesSD.Location = New System.Drawing.Point(172, 0)
        Me.lciSumASEMModulesSD.Name = "lciSumASEMModulesSD"
        Me.lciSumASEMModulesSD.Size = New System.Drawing.Size(172, 24)
        Me.lciSumASEMModulesSD.Text = "lciSumASEMModulesSD"
        Me.lciSumASEMModulesSD.TextSize = New System.Drawing.Size(115, 13)
        '
        'lciSumRelay
        '
        Me.lciSumRelay.Control = Me.txeSumRelay
        Me.lciSumRelay.CustomizationFormText = "lciSumRelay"
        Me.lciSumRelay.Location = New System.Drawing.Point(172, 24)
        Me.lciSumRelay.Name = "lciSumRelay"
        Me.lciSumRelay.Size = New System.Drawing.Size(172, 24)
        Me.lciSumRelay.Text = "lciSumRelay"
        Me.lciSumRelay.TextSize = New System.Drawing.Size(115, 13)
        Me.lciSumRelay.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lciSumLightSwitches
        '
        Me.lciSumLightSwitches.Control = Me.txeSumLightSwitches
        Me.lciSumLightSwitches.CustomizationFormText = "lciSumLightSwitches"
        Me.lciSumLightSwitches.Location = New System.Drawing.Point(172, 48)
        Me.lciSumLightSwitches.Name = "lciSumLightSwitches"
        Me.lciSumLightSwitches.Size = New System.Drawing.Size(172, 31)
        Me.lciSumLightSwitches.Text = "lciSumLightSwitches"
        Me.lciSumLightSwitches.TextSize = New System.Drawing.Size(115, 13)
        Me.lciSumLightSwitches.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lgControllerNet
        '
        Me.lgControllerNet.CustomizationFormText = "lgControllerNet"
        Me.lgControllerNet.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciControllerNet, Me.lciControllerNetInfo})
        Me.lgControllerNet.Location = New System.Drawing.Point(426, 0)
        Me.lgControllerNet.Name = "lgControllerNet"
        Me.lgControllerNet.Size = New System.Drawing.Size(260, 79)
        Me.lgControllerNet.Text = "lgControllerNet"
        '
        'lciControllerNet
        '
        Me.lciControllerNet.Control = Me.lueControllerNet
        Me.lciControllerNet.ControlAlignment = System.Drawing.ContentAlignment.TopRight
        Me.lciControllerNet.CustomizationFormText = "lciControllerNet"
        Me.lciControllerNet.FillControlToClientArea = False
        Me.lciControllerNet.Location = New System.Drawing.Point(0, 0)
        Me.lciControllerNet.Name = "lciControllerNet"
        Me.lciControllerNet.Size = New System.Drawing.Size(202, 36)
        Me.lciControllerNet.Text = "lciControllerNet"
        Me.lciControllerNet.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.lciControllerNet.TextSize = New System.Drawing.Size(73, 13)
        Me.lciControllerNet.TextToControlDistance = 5
        '
        'lciControllerNetInfo
        '
        Me.lciControllerNetInfo.Control = Me.picControllerNetInfo
        Me.lciControllerNetInfo.CustomizationFormText = "lciControllerNetInfo"
        Me.lciControllerNetInfo.Location = New System.Drawing.Point(202, 0)
        Me.lciControllerNetInfo.MaxSize = New System.Drawing.Size(34, 36)
        Me.lciControllerNetInfo.MinSize = New System.Drawing.Size(34, 36)
        Me.lciControllerNetInfo.Name = "lciControllerNetInfo"
        Me.lciControllerNetInfo.Size = New System.Drawing.Size(34, 36)
        Me.lciControllerNetInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControllerNetInfo.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 0)
        Me.lciControllerNetInfo.Text = "lciControllerNetInfo"
        Me.lciControllerNetInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciControllerNetInfo.TextToControlDistance = 0
        Me.lciControllerNetInfo.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(344, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(82, 79)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.txeLooseComponentCount
        Me.LayoutControlItem2.CustomizationFormText = "lciLooseComponentCount"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 58)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(194, 29)
        Me.LayoutControlItem2.Name = "lciLooseComponentCount"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(414, 34)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.LayoutControlItem2.Text = "lciLooseComponentCount"
        Me.LayoutControlItem2.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(135, 13)
        Me.LayoutControlItem2.TextToControlDistance = 5
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 154)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(723, 10)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'StandardControlBoxesPanelAdditional
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Name = "StandardControlBoxesPanelAdditional"
        Me.Size = New System.Drawing.Size(1191, 687)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.txeSumLightSwitches.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSumRelay.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMModulesSD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMCModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountEASYASEPModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridBoxesAndComponents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewBoxesAndComponents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcProductTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcProductTypes.ResumeLayout(False)
        Me.tpStandardControlBoxes.ResumeLayout(False)
        CType(Me.lcStandardControlBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcStandardControlBox.ResumeLayout(False)
        CType(Me.txeControlboxName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSCBCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueSCBRelayModule.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueSCBController.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgStandardControlBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgStandardControlBoxInternal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTNCECBasicSystem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSCBCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSCBProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSCBApply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSCBAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControlboxName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSCBController, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpLooseComponents.ResumeLayout(False)
        CType(Me.lcLooseComponents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcLooseComponents.ResumeLayout(False)
        CType(Me.txeLooseComponetsName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueLooseComponentsDP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueLooseComponentsEthernet.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeLooseComponentCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgLooseComponents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgLooseComponentsInternal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLooseComponentCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLCProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLCApply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLCAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLooseComponentsEthernet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLooseComponentsDP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLooseComponetsName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpDisplaysAndControllers.ResumeLayout(False)
        CType(Me.lcDisplaysAndControllers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcDisplaysAndControllers.ResumeLayout(False)
        CType(Me.txeDisplayName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueDACControllerEthernet.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDACInstalledInControllBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueDACControllerDP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgDisplaysAndControllers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgDisplaysAndControllersInternal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDACApply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDACAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDACProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDACInstalledInControlBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDACController, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDACControllerEthernet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDisplayName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picControllerNetInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueControllerNet.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeControllerCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSlavesCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeControllerMinCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciProductTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgELNOLORBoxesAndComponents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciBoxesAndComponents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSystemInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerMinCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSlaves, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSummaryModules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEPModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEMModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEMCModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEMModulesSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumRelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumLightSwitches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lgControllerNet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerNet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerNetInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
