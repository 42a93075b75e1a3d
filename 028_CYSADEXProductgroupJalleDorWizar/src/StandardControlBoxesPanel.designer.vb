Imports System.ComponentModel
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraTab
Imports CYSADEX.Core.Forms.Controls.MediaViewer

Partial Class StandardControlBoxesPanel
    Inherits AbstractSubPanel

    'Wird vom Designer benötigt.
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.btnDeleteAll = New DevExpress.XtraEditors.SimpleButton()
        Me.txeSumLightSwitches = New DevExpress.XtraEditors.TextEdit()
        Me.txeSumRelay = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEMModulesSD = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEMCModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEMModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEPModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.gridBoxesAndComponents = New CYSADEX.Core.Forms.UnfocusableGridControl()
        Me.gridViewBoxesAndComponents = New CYSADEX.Core.Forms.UnfocusableGridView()
        Me.colControlBoxName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStandardControlBox = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colController = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAsiPowerSupply = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPowerSupply = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colRelayModule = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colProfibusPlug = New DevExpress.XtraGrid.Columns.GridColumn()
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
        Me.lciSCBController = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSCBRelayModule = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSCBCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiSCBLeft = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciSCBProduct = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSCBApply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciSCBAdd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControlboxName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.tpLooseComponents = New DevExpress.XtraTab.XtraTabPage()
        Me.lcLooseComponents = New DevExpress.XtraLayout.LayoutControl()
        Me.txeLooseComponetsName = New DevExpress.XtraEditors.TextEdit()
        Me.lueLooseComponentsDP = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueLooseComponentsEthernet = New DevExpress.XtraEditors.LookUpEdit()
        Me.lciLooseC = New DevExpress.XtraLayout.LayoutControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.mevLCProduct = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.btnLCApply = New DevExpress.XtraEditors.SimpleButton()
        Me.txeLooseComponentCount = New DevExpress.XtraEditors.TextEdit()
        Me.btnLCAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.lcgLooseComponents = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgLooseComponentsInternal = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciLooseComponentCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLCIncludingProfibusPlugForDoubleController = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLCProduct = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLCApply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLCAdd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLooseComponentsEthernet = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLooseComponentsDP = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLooseComponetsName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.tpDisplaysAndControllers = New DevExpress.XtraTab.XtraTabPage()
        Me.lcDisplaysAndControllers = New DevExpress.XtraLayout.LayoutControl()
        Me.txeDisplayName = New DevExpress.XtraEditors.TextEdit()
        Me.lueDACControllerEthernet = New DevExpress.XtraEditors.LookUpEdit()
        Me.picDACControllerInfo = New DevExpress.XtraEditors.PictureEdit()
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
        Me.lciDACControllerInfo = New DevExpress.XtraLayout.LayoutControlItem()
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
        Me.lcgBoxesAndComponents = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciBoxesAndComponents = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDelete = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSystemInfo = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciControllerMinCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControllerCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSlaves = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSummaryModules = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciSumASEPModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumASEMCModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumASEMModulesSD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumRelay = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumASEMModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumLightSwitches = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgControllerNet = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciControllerNet = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControllerNetInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.colControlBoxType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.txeSumLightSwitches.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSumRelay.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMModulesSD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMCModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEPModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.lciSCBController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSCBRelayModule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSCBCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiSCBLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSCBProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSCBApply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSCBAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControlboxName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpLooseComponents.SuspendLayout()
        CType(Me.lcLooseComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcLooseComponents.SuspendLayout()
        CType(Me.txeLooseComponetsName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueLooseComponentsDP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueLooseComponentsEthernet.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLooseC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeLooseComponentCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgLooseComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgLooseComponentsInternal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLooseComponentCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLCIncludingProfibusPlugForDoubleController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLCProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLCApply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLCAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLooseComponentsEthernet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLooseComponentsDP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLooseComponetsName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpDisplaysAndControllers.SuspendLayout()
        CType(Me.lcDisplaysAndControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcDisplaysAndControllers.SuspendLayout()
        CType(Me.txeDisplayName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueDACControllerEthernet.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDACControllerInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDACInstalledInControllBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueDACControllerDP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgDisplaysAndControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgDisplaysAndControllersInternal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDACApply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDACAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDACProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDACControllerInfo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.lcgBoxesAndComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciBoxesAndComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSystemInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerMinCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSlaves, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSummaryModules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEPModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEMCModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEMModulesSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumRelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEMModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumLightSwitches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgControllerNet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerNet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerNetInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.btnDeleteAll)
        Me.lcMain.Controls.Add(Me.txeSumLightSwitches)
        Me.lcMain.Controls.Add(Me.txeSumRelay)
        Me.lcMain.Controls.Add(Me.txeCountASEMModulesSD)
        Me.lcMain.Controls.Add(Me.txeCountASEMCModulesFD)
        Me.lcMain.Controls.Add(Me.txeCountASEMModulesFD)
        Me.lcMain.Controls.Add(Me.txeCountASEPModulesFD)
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
        Me.lcMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(901, 238, 300, 533))
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(1125, 660)
        Me.lcMain.TabIndex = 0
        Me.lcMain.Text = "LayoutControl1"
        '
        'btnDeleteAll
        '
        Me.btnDeleteAll.Location = New System.Drawing.Point(1005, 389)
        Me.btnDeleteAll.MaximumSize = New System.Drawing.Size(100, 0)
        Me.btnDeleteAll.MinimumSize = New System.Drawing.Size(100, 0)
        Me.btnDeleteAll.Name = "btnDeleteAll"
        Me.btnDeleteAll.Size = New System.Drawing.Size(100, 22)
        Me.btnDeleteAll.StyleController = Me.lcMain
        Me.btnDeleteAll.TabIndex = 26
        Me.btnDeleteAll.TabStop = False
        Me.btnDeleteAll.Text = "delete all items"
        '
        'txeSumLightSwitches
        '
        Me.txeSumLightSwitches.Location = New System.Drawing.Point(1047, 91)
        Me.txeSumLightSwitches.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeSumLightSwitches.Name = "txeSumLightSwitches"
        Me.txeSumLightSwitches.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSumLightSwitches.Properties.Appearance.Options.UseFont = True
        Me.txeSumLightSwitches.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSumLightSwitches.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txeSumLightSwitches.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeSumLightSwitches.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeSumLightSwitches.Properties.ReadOnly = True
        Me.txeSumLightSwitches.Size = New System.Drawing.Size(50, 20)
        Me.txeSumLightSwitches.StyleController = Me.lcMain
        Me.txeSumLightSwitches.TabIndex = 32
        '
        'txeSumRelay
        '
        Me.txeSumRelay.Location = New System.Drawing.Point(1047, 67)
        Me.txeSumRelay.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeSumRelay.Name = "txeSumRelay"
        Me.txeSumRelay.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSumRelay.Properties.Appearance.Options.UseFont = True
        Me.txeSumRelay.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSumRelay.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txeSumRelay.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeSumRelay.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeSumRelay.Properties.ReadOnly = True
        Me.txeSumRelay.Size = New System.Drawing.Size(50, 20)
        Me.txeSumRelay.StyleController = Me.lcMain
        Me.txeSumRelay.TabIndex = 31
        '
        'txeCountASEMModulesSD
        '
        Me.txeCountASEMModulesSD.Location = New System.Drawing.Point(1047, 43)
        Me.txeCountASEMModulesSD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMModulesSD.Name = "txeCountASEMModulesSD"
        Me.txeCountASEMModulesSD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEMModulesSD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEMModulesSD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEMModulesSD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txeCountASEMModulesSD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEMModulesSD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEMModulesSD.Properties.ReadOnly = True
        Me.txeCountASEMModulesSD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEMModulesSD.StyleController = Me.lcMain
        Me.txeCountASEMModulesSD.TabIndex = 30
        '
        'txeCountASEMCModulesFD
        '
        Me.txeCountASEMCModulesFD.Location = New System.Drawing.Point(875, 91)
        Me.txeCountASEMCModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMCModulesFD.Name = "txeCountASEMCModulesFD"
        Me.txeCountASEMCModulesFD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEMCModulesFD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEMCModulesFD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEMCModulesFD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txeCountASEMCModulesFD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEMCModulesFD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEMCModulesFD.Properties.ReadOnly = True
        Me.txeCountASEMCModulesFD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEMCModulesFD.StyleController = Me.lcMain
        Me.txeCountASEMCModulesFD.TabIndex = 29
        '
        'txeCountASEMModulesFD
        '
        Me.txeCountASEMModulesFD.Location = New System.Drawing.Point(875, 67)
        Me.txeCountASEMModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMModulesFD.Name = "txeCountASEMModulesFD"
        Me.txeCountASEMModulesFD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEMModulesFD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEMModulesFD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEMModulesFD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txeCountASEMModulesFD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEMModulesFD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEMModulesFD.Properties.ReadOnly = True
        Me.txeCountASEMModulesFD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEMModulesFD.StyleController = Me.lcMain
        Me.txeCountASEMModulesFD.TabIndex = 28
        '
        'txeCountASEPModulesFD
        '
        Me.txeCountASEPModulesFD.Location = New System.Drawing.Point(875, 43)
        Me.txeCountASEPModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEPModulesFD.Name = "txeCountASEPModulesFD"
        Me.txeCountASEPModulesFD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEPModulesFD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEPModulesFD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEPModulesFD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txeCountASEPModulesFD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEPModulesFD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEPModulesFD.Properties.ReadOnly = True
        Me.txeCountASEPModulesFD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEPModulesFD.StyleController = Me.lcMain
        Me.txeCountASEPModulesFD.TabIndex = 27
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(1005, 353)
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
        Me.gridBoxesAndComponents.Location = New System.Drawing.Point(20, 353)
        Me.gridBoxesAndComponents.MainView = Me.gridViewBoxesAndComponents
        Me.gridBoxesAndComponents.Margin = New System.Windows.Forms.Padding(0)
        Me.gridBoxesAndComponents.Name = "gridBoxesAndComponents"
        Me.gridBoxesAndComponents.Size = New System.Drawing.Size(971, 287)
        Me.gridBoxesAndComponents.TabIndex = 26
        Me.gridBoxesAndComponents.TabStop = False
        Me.gridBoxesAndComponents.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewBoxesAndComponents})
        '
        'gridViewBoxesAndComponents
        '
        Me.gridViewBoxesAndComponents.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colControlBoxName, Me.colStandardControlBox, Me.colController, Me.colAsiPowerSupply, Me.colPowerSupply, Me.colRelayModule, Me.colProfibusPlug})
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
        'colControlBoxName
        '
        Me.colControlBoxName.Caption = "ControlBoxName"
        Me.colControlBoxName.FieldName = "ControlBoxName"
        Me.colControlBoxName.Name = "colControlBoxName"
        Me.colControlBoxName.Visible = True
        Me.colControlBoxName.VisibleIndex = 0
        '
        'colStandardControlBox
        '
        Me.colStandardControlBox.Caption = "StandardControlBox"
        Me.colStandardControlBox.FieldName = "ControlBox"
        Me.colStandardControlBox.Name = "colStandardControlBox"
        Me.colStandardControlBox.Visible = True
        Me.colStandardControlBox.VisibleIndex = 1
        '
        'colController
        '
        Me.colController.Caption = "Controller"
        Me.colController.FieldName = "Controller"
        Me.colController.Name = "colController"
        Me.colController.Visible = True
        Me.colController.VisibleIndex = 2
        '
        'colAsiPowerSupply
        '
        Me.colAsiPowerSupply.Caption = "AsiPowerSupply"
        Me.colAsiPowerSupply.FieldName = "ASiNetzteil"
        Me.colAsiPowerSupply.Name = "colAsiPowerSupply"
        Me.colAsiPowerSupply.Visible = True
        Me.colAsiPowerSupply.VisibleIndex = 3
        '
        'colPowerSupply
        '
        Me.colPowerSupply.Caption = "PowerSupply"
        Me.colPowerSupply.FieldName = "SwitchingPowerSupply"
        Me.colPowerSupply.Name = "colPowerSupply"
        Me.colPowerSupply.Visible = True
        Me.colPowerSupply.VisibleIndex = 4
        '
        'colRelayModule
        '
        Me.colRelayModule.Caption = "RelayModule"
        Me.colRelayModule.FieldName = "Relaymodule"
        Me.colRelayModule.Name = "colRelayModule"
        Me.colRelayModule.Visible = True
        Me.colRelayModule.VisibleIndex = 5
        '
        'colProfibusPlug
        '
        Me.colProfibusPlug.Caption = "ProfibusPlug"
        Me.colProfibusPlug.FieldName = "ProfibusStecker"
        Me.colProfibusPlug.Name = "colProfibusPlug"
        Me.colProfibusPlug.Visible = True
        Me.colProfibusPlug.VisibleIndex = 6
        '
        'tcProductTypes
        '
        Me.tcProductTypes.Location = New System.Drawing.Point(12, 130)
        Me.tcProductTypes.Name = "tcProductTypes"
        Me.tcProductTypes.SelectedTabPage = Me.tpStandardControlBoxes
        Me.tcProductTypes.Size = New System.Drawing.Size(1105, 192)
        Me.tcProductTypes.TabIndex = 17
        Me.tcProductTypes.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpStandardControlBoxes, Me.tpLooseComponents, Me.tpDisplaysAndControllers})
        Me.tcProductTypes.TabStop = False
        '
        'tpStandardControlBoxes
        '
        Me.tpStandardControlBoxes.Controls.Add(Me.lcStandardControlBox)
        Me.tpStandardControlBoxes.Name = "tpStandardControlBoxes"
        Me.tpStandardControlBoxes.Size = New System.Drawing.Size(1099, 164)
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
        Me.lcStandardControlBox.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(1042, 141, 493, 560))
        Me.lcStandardControlBox.OptionsFocus.EnableAutoTabOrder = False
        Me.lcStandardControlBox.Root = Me.lcgStandardControlBox
        Me.lcStandardControlBox.Size = New System.Drawing.Size(1099, 164)
        Me.lcStandardControlBox.TabIndex = 0
        Me.lcStandardControlBox.Text = "LayoutControl1"
        '
        'txeControlboxName
        '
        Me.txeControlboxName.Location = New System.Drawing.Point(192, 7)
        Me.txeControlboxName.Name = "txeControlboxName"
        Me.txeControlboxName.Size = New System.Drawing.Size(415, 20)
        Me.txeControlboxName.StyleController = Me.lcStandardControlBox
        Me.txeControlboxName.TabIndex = 10
        '
        'btnSCBApply
        '
        Me.btnSCBApply.Location = New System.Drawing.Point(992, 43)
        Me.btnSCBApply.MaximumSize = New System.Drawing.Size(100, 0)
        Me.btnSCBApply.MinimumSize = New System.Drawing.Size(100, 0)
        Me.btnSCBApply.Name = "btnSCBApply"
        Me.btnSCBApply.Size = New System.Drawing.Size(100, 22)
        Me.btnSCBApply.StyleController = Me.lcStandardControlBox
        Me.btnSCBApply.TabIndex = 9
        Me.btnSCBApply.Text = "Apply"
        '
        'btnSCBAdd
        '
        Me.btnSCBAdd.Location = New System.Drawing.Point(992, 7)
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
        Me.mevSCBProduct.Location = New System.Drawing.Point(828, 7)
        Me.mevSCBProduct.Name = "mevSCBProduct"
        Me.mevSCBProduct.ShowAll = False
        Me.mevSCBProduct.Size = New System.Drawing.Size(150, 150)
        Me.mevSCBProduct.TabIndex = 7
        Me.mevSCBProduct.TabStop = False
        '
        'txeSCBCount
        '
        Me.txeSCBCount.Location = New System.Drawing.Point(192, 108)
        Me.txeSCBCount.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeSCBCount.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeSCBCount.Name = "txeSCBCount"
        Me.txeSCBCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSCBCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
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
        Me.lueSCBRelayModule.Location = New System.Drawing.Point(192, 68)
        Me.lueSCBRelayModule.MaximumSize = New System.Drawing.Size(50, 0)
        Me.lueSCBRelayModule.MinimumSize = New System.Drawing.Size(c_widthCombobox, 0)
        Me.lueSCBRelayModule.Name = "lueSCBRelayModule"
        Me.lueSCBRelayModule.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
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
        Me.lueSCBRelayModule.Size = New System.Drawing.Size(c_widthCombobox, 20)
        Me.lueSCBRelayModule.StyleController = Me.lcStandardControlBox
        Me.lueSCBRelayModule.TabIndex = 5
        '
        'lueSCBController
        '
        Me.lueSCBController.Location = New System.Drawing.Point(192, 37)
        Me.lueSCBController.MaximumSize = New System.Drawing.Size(c_widthCombobox, 0)
        Me.lueSCBController.MinimumSize = New System.Drawing.Size(c_widthCombobox, 0)
        Me.lueSCBController.Name = "lueSCBController"
        Me.lueSCBController.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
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
        Me.lueSCBController.Size = New System.Drawing.Size(c_widthCombobox, 20)
        Me.lueSCBController.StyleController = Me.lcStandardControlBox
        Me.lueSCBController.TabIndex = 4
        '
        'lcgStandardControlBox
        '
        Me.lcgStandardControlBox.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgStandardControlBox.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgStandardControlBox.GroupBordersVisible = False
        Me.lcgStandardControlBox.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgStandardControlBoxInternal})
        Me.lcgStandardControlBox.Location = New System.Drawing.Point(0, 0)
        Me.lcgStandardControlBox.Name = "Root"
        Me.lcgStandardControlBox.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgStandardControlBox.Size = New System.Drawing.Size(1099, 164)
        Me.lcgStandardControlBox.Text = "Root"
        Me.lcgStandardControlBox.TextVisible = False
        '
        'lcgStandardControlBoxInternal
        '
        Me.lcgStandardControlBoxInternal.CustomizationFormText = "lcgStandardControlBoxInternal"
        Me.lcgStandardControlBoxInternal.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSCBController, Me.lciSCBRelayModule, Me.lciSCBCount, Me.esiSCBLeft, Me.lciSCBProduct, Me.lciSCBApply, Me.EmptySpaceItem1, Me.lciSCBAdd, Me.lciControlboxName})
        Me.lcgStandardControlBoxInternal.Location = New System.Drawing.Point(0, 0)
        Me.lcgStandardControlBoxInternal.Name = "lcgStandardControlBoxInternal"
        Me.lcgStandardControlBoxInternal.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgStandardControlBoxInternal.Size = New System.Drawing.Size(1099, 164)
        Me.lcgStandardControlBoxInternal.Spacing = New DevExpress.XtraLayout.Utils.Padding(-1, -1, -1, -1)
        Me.lcgStandardControlBoxInternal.Text = "lcgStandardControlBoxInternal"
        Me.lcgStandardControlBoxInternal.TextVisible = False
        '
        'lciSCBController
        '
        Me.lciSCBController.Control = Me.lueSCBController
        Me.lciSCBController.CustomizationFormText = "lciSCBController"
        Me.lciSCBController.Location = New System.Drawing.Point(0, 30)
        Me.lciSCBController.MinSize = New System.Drawing.Size(264, 29)
        Me.lciSCBController.Name = "lciSCBController"
        Me.lciSCBController.Size = New System.Drawing.Size(604, 31)
        Me.lciSCBController.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSCBController.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciSCBController.Text = "lciSCBController"
        Me.lciSCBController.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciSCBController.TextSize = New System.Drawing.Size(180, 13)
        Me.lciSCBController.TextToControlDistance = 5
        '
        'lciSCBRelayModule
        '
        Me.lciSCBRelayModule.Control = Me.lueSCBRelayModule
        Me.lciSCBRelayModule.CustomizationFormText = "lciSCBRelayModule"
        Me.lciSCBRelayModule.Location = New System.Drawing.Point(0, 61)
        Me.lciSCBRelayModule.MinSize = New System.Drawing.Size(264, 29)
        Me.lciSCBRelayModule.Name = "lciSCBRelayModule"
        Me.lciSCBRelayModule.Size = New System.Drawing.Size(604, 40)
        Me.lciSCBRelayModule.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSCBRelayModule.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciSCBRelayModule.Text = "lciSCBRelayModule"
        Me.lciSCBRelayModule.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciSCBRelayModule.TextSize = New System.Drawing.Size(180, 13)
        Me.lciSCBRelayModule.TextToControlDistance = 5
        '
        'lciSCBCount
        '
        Me.lciSCBCount.Control = Me.txeSCBCount
        Me.lciSCBCount.CustomizationFormText = "lciSCBCount"
        Me.lciSCBCount.Location = New System.Drawing.Point(0, 101)
        Me.lciSCBCount.MinSize = New System.Drawing.Size(194, 29)
        Me.lciSCBCount.Name = "lciSCBCount"
        Me.lciSCBCount.Size = New System.Drawing.Size(604, 29)
        Me.lciSCBCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSCBCount.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciSCBCount.Text = "lciSCBCount"
        Me.lciSCBCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciSCBCount.TextSize = New System.Drawing.Size(180, 13)
        Me.lciSCBCount.TextToControlDistance = 5
        '
        'esiSCBLeft
        '
        Me.esiSCBLeft.AllowHotTrack = False
        Me.esiSCBLeft.CustomizationFormText = "EmptySpaceItem1"
        Me.esiSCBLeft.Location = New System.Drawing.Point(604, 0)
        Me.esiSCBLeft.Name = "esiSCBLeft"
        Me.esiSCBLeft.Size = New System.Drawing.Size(217, 154)
        Me.esiSCBLeft.Text = "esiSCBLeft"
        Me.esiSCBLeft.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciSCBProduct
        '
        Me.lciSCBProduct.Control = Me.mevSCBProduct
        Me.lciSCBProduct.CustomizationFormText = "lciSCBProduct"
        Me.lciSCBProduct.Location = New System.Drawing.Point(821, 0)
        Me.lciSCBProduct.MaxSize = New System.Drawing.Size(154, 154)
        Me.lciSCBProduct.MinSize = New System.Drawing.Size(154, 154)
        Me.lciSCBProduct.Name = "lciSCBProduct"
        Me.lciSCBProduct.Size = New System.Drawing.Size(154, 154)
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
        Me.lciSCBApply.Location = New System.Drawing.Point(975, 36)
        Me.lciSCBApply.MaxSize = New System.Drawing.Size(114, 36)
        Me.lciSCBApply.MinSize = New System.Drawing.Size(114, 36)
        Me.lciSCBApply.Name = "lciSCBApply"
        Me.lciSCBApply.Size = New System.Drawing.Size(114, 118)
        Me.lciSCBApply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSCBApply.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 10)
        Me.lciSCBApply.Text = "lciSCBApply"
        Me.lciSCBApply.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSCBApply.TextToControlDistance = 0
        Me.lciSCBApply.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 130)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(104, 24)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(604, 24)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciSCBAdd
        '
        Me.lciSCBAdd.Control = Me.btnSCBAdd
        Me.lciSCBAdd.CustomizationFormText = "lciSCBAdd"
        Me.lciSCBAdd.Location = New System.Drawing.Point(975, 0)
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
        Me.lciControlboxName.MinSize = New System.Drawing.Size(194, 29)
        Me.lciControlboxName.Name = "lciControlboxName"
        Me.lciControlboxName.Size = New System.Drawing.Size(604, 30)
        Me.lciControlboxName.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControlboxName.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciControlboxName.Text = "lciControlboxName"
        Me.lciControlboxName.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciControlboxName.TextSize = New System.Drawing.Size(180, 13)
        Me.lciControlboxName.TextToControlDistance = 5
        '
        'tpLooseComponents
        '
        Me.tpLooseComponents.Controls.Add(Me.lcLooseComponents)
        Me.tpLooseComponents.Name = "tpLooseComponents"
        Me.tpLooseComponents.Size = New System.Drawing.Size(1099, 164)
        Me.tpLooseComponents.Text = "LooseComponents"
        '
        'lcLooseComponents
        '
        Me.lcLooseComponents.Controls.Add(Me.txeLooseComponetsName)
        Me.lcLooseComponents.Controls.Add(Me.lueLooseComponentsDP)
        Me.lcLooseComponents.Controls.Add(Me.lueLooseComponentsEthernet)
        Me.lcLooseComponents.Controls.Add(Me.lciLooseC)
        Me.lcLooseComponents.Controls.Add(Me.mevLCProduct)
        Me.lcLooseComponents.Controls.Add(Me.btnLCApply)
        Me.lcLooseComponents.Controls.Add(Me.txeLooseComponentCount)
        Me.lcLooseComponents.Controls.Add(Me.btnLCAdd)
        Me.lcLooseComponents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcLooseComponents.Location = New System.Drawing.Point(0, 0)
        Me.lcLooseComponents.Name = "lcLooseComponents"
        Me.lcLooseComponents.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(760, 79, 250, 350))
        Me.lcLooseComponents.OptionsFocus.EnableAutoTabOrder = False
        Me.lcLooseComponents.Root = Me.lcgLooseComponents
        Me.lcLooseComponents.Size = New System.Drawing.Size(1099, 164)
        Me.lcLooseComponents.TabIndex = 0
        Me.lcLooseComponents.Text = "LayoutControl1"
        '
        'txeLooseComponetsName
        '
        Me.txeLooseComponetsName.Location = New System.Drawing.Point(192, 7)
        Me.txeLooseComponetsName.Name = "txeLooseComponetsName"
        Me.txeLooseComponetsName.Size = New System.Drawing.Size(420, 20)
        Me.txeLooseComponetsName.StyleController = Me.lcLooseComponents
        Me.txeLooseComponetsName.TabIndex = 17
        '
        'lueLooseComponentsDP
        '
        Me.lueLooseComponentsDP.Location = New System.Drawing.Point(192, 41)
        Me.lueLooseComponentsDP.MaximumSize = New System.Drawing.Size(280, 0)
        Me.lueLooseComponentsDP.MinimumSize = New System.Drawing.Size(250, 0)
        Me.lueLooseComponentsDP.Name = "lueLooseComponentsDP"
        Me.lueLooseComponentsDP.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.lueLooseComponentsDP.Properties.BestFitRowCount = 3
        Me.lueLooseComponentsDP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueLooseComponentsDP.Properties.DropDownRows = 5
        Me.lueLooseComponentsDP.Properties.NullText = "Bitte auswählen ..."
        Me.lueLooseComponentsDP.Properties.ShowFooter = False
        Me.lueLooseComponentsDP.Properties.ShowHeader = False
        Me.lueLooseComponentsDP.Properties.ShowLines = False
        Me.lueLooseComponentsDP.Size = New System.Drawing.Size(280, 20)
        Me.lueLooseComponentsDP.StyleController = Me.lcLooseComponents
        Me.lueLooseComponentsDP.TabIndex = 11
        '
        'lueLooseComponentsEthernet
        '
        Me.lueLooseComponentsEthernet.Location = New System.Drawing.Point(192, 70)
        Me.lueLooseComponentsEthernet.MaximumSize = New System.Drawing.Size(280, 0)
        Me.lueLooseComponentsEthernet.MinimumSize = New System.Drawing.Size(250, 0)
        Me.lueLooseComponentsEthernet.Name = "lueLooseComponentsEthernet"
        Me.lueLooseComponentsEthernet.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.lueLooseComponentsEthernet.Properties.BestFitRowCount = 3
        Me.lueLooseComponentsEthernet.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueLooseComponentsEthernet.Properties.DropDownRows = 3
        Me.lueLooseComponentsEthernet.Properties.NullText = "Bitte auswählen ..."
        Me.lueLooseComponentsEthernet.Properties.ShowFooter = False
        Me.lueLooseComponentsEthernet.Properties.ShowHeader = False
        Me.lueLooseComponentsEthernet.Properties.ShowLines = False
        Me.lueLooseComponentsEthernet.Size = New System.Drawing.Size(280, 20)
        Me.lueLooseComponentsEthernet.StyleController = Me.lcLooseComponents
        Me.lueLooseComponentsEthernet.TabIndex = 12
        '
        'lciLooseC
        '
        Me.lciLooseC.Location = New System.Drawing.Point(7, 128)
        Me.lciLooseC.Name = "lciLooseC"
        Me.lciLooseC.OptionsFocus.EnableAutoTabOrder = False
        Me.lciLooseC.Root = Me.Root
        Me.lciLooseC.Size = New System.Drawing.Size(605, 29)
        Me.lciLooseC.TabIndex = 9
        Me.lciLooseC.Text = "LayoutControl1"
        '
        'Root
        '
        Me.Root.CustomizationFormText = "Root"
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Location = New System.Drawing.Point(0, 0)
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(605, 29)
        Me.Root.Text = "Root"
        Me.Root.TextVisible = False
        '
        'mevLCProduct
        '
        Me.mevLCProduct.BackColor = System.Drawing.Color.Transparent
        Me.mevLCProduct.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.mevLCProduct.Location = New System.Drawing.Point(828, 7)
        Me.mevLCProduct.Name = "mevLCProduct"
        Me.mevLCProduct.ShowAll = False
        Me.mevLCProduct.Size = New System.Drawing.Size(150, 150)
        Me.mevLCProduct.TabIndex = 14
        Me.mevLCProduct.TabStop = False
        '
        'btnLCApply
        '
        Me.btnLCApply.Location = New System.Drawing.Point(992, 43)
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
        Me.txeLooseComponentCount.Location = New System.Drawing.Point(192, 99)
        Me.txeLooseComponentCount.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeLooseComponentCount.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeLooseComponentCount.Name = "txeLooseComponentCount"
        Me.txeLooseComponentCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeLooseComponentCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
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
        Me.btnLCAdd.Location = New System.Drawing.Point(992, 7)
        Me.btnLCAdd.Name = "btnLCAdd"
        Me.btnLCAdd.Size = New System.Drawing.Size(100, 22)
        Me.btnLCAdd.StyleController = Me.lcLooseComponents
        Me.btnLCAdd.TabIndex = 15
        Me.btnLCAdd.Text = "add item"
        '
        'lcgLooseComponents
        '
        Me.lcgLooseComponents.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgLooseComponents.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgLooseComponents.GroupBordersVisible = False
        Me.lcgLooseComponents.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgLooseComponentsInternal})
        Me.lcgLooseComponents.Location = New System.Drawing.Point(0, 0)
        Me.lcgLooseComponents.Name = "lcgLooseComponents"
        Me.lcgLooseComponents.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgLooseComponents.Size = New System.Drawing.Size(1099, 164)
        Me.lcgLooseComponents.Text = "lcgLooseComponents"
        Me.lcgLooseComponents.TextVisible = False
        '
        'lcgLooseComponentsInternal
        '
        Me.lcgLooseComponentsInternal.CustomizationFormText = "lcgLooseComponentsInternal"
        Me.lcgLooseComponentsInternal.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciLooseComponentCount, Me.lciLCIncludingProfibusPlugForDoubleController, Me.lciLCProduct, Me.lciLCApply, Me.lciLCAdd, Me.LayoutControlItem1, Me.lciLooseComponentsEthernet, Me.lciLooseComponentsDP, Me.lciLooseComponetsName})
        Me.lcgLooseComponentsInternal.Location = New System.Drawing.Point(0, 0)
        Me.lcgLooseComponentsInternal.Name = "lcgLooseComponentsInternal"
        Me.lcgLooseComponentsInternal.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgLooseComponentsInternal.Size = New System.Drawing.Size(1099, 164)
        Me.lcgLooseComponentsInternal.Spacing = New DevExpress.XtraLayout.Utils.Padding(-1, -1, -1, -1)
        Me.lcgLooseComponentsInternal.Text = "lcgLooseComponentsInternal"
        Me.lcgLooseComponentsInternal.TextVisible = False
        '
        'lciLooseComponentCount
        '
        Me.lciLooseComponentCount.Control = Me.txeLooseComponentCount
        Me.lciLooseComponentCount.CustomizationFormText = "lciLooseComponentCount"
        Me.lciLooseComponentCount.Location = New System.Drawing.Point(0, 92)
        Me.lciLooseComponentCount.MaxSize = New System.Drawing.Size(0, 34)
        Me.lciLooseComponentCount.MinSize = New System.Drawing.Size(194, 29)
        Me.lciLooseComponentCount.Name = "lciLooseComponentCount"
        Me.lciLooseComponentCount.Size = New System.Drawing.Size(609, 29)
        Me.lciLooseComponentCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLooseComponentCount.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciLooseComponentCount.Text = "lciLooseComponentCount"
        Me.lciLooseComponentCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciLooseComponentCount.TextSize = New System.Drawing.Size(180, 13)
        Me.lciLooseComponentCount.TextToControlDistance = 5
        '
        'lciLCIncludingProfibusPlugForDoubleController
        '
        Me.lciLCIncludingProfibusPlugForDoubleController.CustomizationFormText = "lciLCIncludingProfibusPlugForDoubleController"
        Me.lciLCIncludingProfibusPlugForDoubleController.Location = New System.Drawing.Point(609, 0)
        Me.lciLCIncludingProfibusPlugForDoubleController.MinSize = New System.Drawing.Size(5, 34)
        Me.lciLCIncludingProfibusPlugForDoubleController.Name = "lciLCIncludingProfibusPlugForDoubleController"
        Me.lciLCIncludingProfibusPlugForDoubleController.Size = New System.Drawing.Size(212, 154)
        Me.lciLCIncludingProfibusPlugForDoubleController.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLCIncludingProfibusPlugForDoubleController.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 10)
        Me.lciLCIncludingProfibusPlugForDoubleController.Text = "lciLCIncludingProfibusPlugForDoubleController"
        Me.lciLCIncludingProfibusPlugForDoubleController.TextSize = New System.Drawing.Size(0, 0)
        Me.lciLCIncludingProfibusPlugForDoubleController.TextToControlDistance = 0
        Me.lciLCIncludingProfibusPlugForDoubleController.TextVisible = False
        '
        'lciLCProduct
        '
        Me.lciLCProduct.Control = Me.mevLCProduct
        Me.lciLCProduct.CustomizationFormText = "lciLCProduct"
        Me.lciLCProduct.Location = New System.Drawing.Point(821, 0)
        Me.lciLCProduct.MaxSize = New System.Drawing.Size(154, 154)
        Me.lciLCProduct.MinSize = New System.Drawing.Size(154, 154)
        Me.lciLCProduct.Name = "lciLCProduct"
        Me.lciLCProduct.Size = New System.Drawing.Size(154, 154)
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
        Me.lciLCApply.Location = New System.Drawing.Point(975, 36)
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
        Me.lciLCAdd.Location = New System.Drawing.Point(975, 0)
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
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.lciLooseC
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 121)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(609, 33)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'lciLooseComponentsEthernet
        '
        Me.lciLooseComponentsEthernet.Control = Me.lueLooseComponentsEthernet
        Me.lciLooseComponentsEthernet.CustomizationFormText = "lciLooseComponentsEthernet"
        Me.lciLooseComponentsEthernet.Location = New System.Drawing.Point(0, 63)
        Me.lciLooseComponentsEthernet.MaxSize = New System.Drawing.Size(0, 34)
        Me.lciLooseComponentsEthernet.MinSize = New System.Drawing.Size(414, 29)
        Me.lciLooseComponentsEthernet.Name = "lciLooseComponentsEthernet"
        Me.lciLooseComponentsEthernet.Size = New System.Drawing.Size(609, 29)
        Me.lciLooseComponentsEthernet.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLooseComponentsEthernet.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciLooseComponentsEthernet.Text = "lciLooseComponentsEthernet"
        Me.lciLooseComponentsEthernet.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciLooseComponentsEthernet.TextSize = New System.Drawing.Size(180, 13)
        Me.lciLooseComponentsEthernet.TextToControlDistance = 5
        '
        'lciLooseComponentsDP
        '
        Me.lciLooseComponentsDP.Control = Me.lueLooseComponentsDP
        Me.lciLooseComponentsDP.CustomizationFormText = "lciLooseComponentsDP"
        Me.lciLooseComponentsDP.Location = New System.Drawing.Point(0, 34)
        Me.lciLooseComponentsDP.MaxSize = New System.Drawing.Size(0, 34)
        Me.lciLooseComponentsDP.MinSize = New System.Drawing.Size(394, 29)
        Me.lciLooseComponentsDP.Name = "lciLooseComponentsDP"
        Me.lciLooseComponentsDP.Size = New System.Drawing.Size(609, 29)
        Me.lciLooseComponentsDP.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLooseComponentsDP.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciLooseComponentsDP.Text = "lciLooseComponentsDP"
        Me.lciLooseComponentsDP.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciLooseComponentsDP.TextSize = New System.Drawing.Size(180, 13)
        Me.lciLooseComponentsDP.TextToControlDistance = 5
        '
        'lciLooseComponetsName
        '
        Me.lciLooseComponetsName.Control = Me.txeLooseComponetsName
        Me.lciLooseComponetsName.CustomizationFormText = "lciLooseComponetsName"
        Me.lciLooseComponetsName.Location = New System.Drawing.Point(0, 0)
        Me.lciLooseComponetsName.MaxSize = New System.Drawing.Size(0, 34)
        Me.lciLooseComponetsName.MinSize = New System.Drawing.Size(194, 34)
        Me.lciLooseComponetsName.Name = "lciLooseComponetsName"
        Me.lciLooseComponetsName.Size = New System.Drawing.Size(609, 34)
        Me.lciLooseComponetsName.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLooseComponetsName.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciLooseComponetsName.Text = "lciLooseComponetsName"
        Me.lciLooseComponetsName.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciLooseComponetsName.TextSize = New System.Drawing.Size(180, 13)
        Me.lciLooseComponetsName.TextToControlDistance = 5
        '
        'tpDisplaysAndControllers
        '
        Me.tpDisplaysAndControllers.Controls.Add(Me.lcDisplaysAndControllers)
        Me.tpDisplaysAndControllers.Name = "tpDisplaysAndControllers"
        Me.tpDisplaysAndControllers.Size = New System.Drawing.Size(1099, 164)
        Me.tpDisplaysAndControllers.Text = "DisplaysAndControllers"
        '
        'lcDisplaysAndControllers
        '
        Me.lcDisplaysAndControllers.Controls.Add(Me.txeDisplayName)
        Me.lcDisplaysAndControllers.Controls.Add(Me.lueDACControllerEthernet)
        Me.lcDisplaysAndControllers.Controls.Add(Me.picDACControllerInfo)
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
        Me.lcDisplaysAndControllers.Size = New System.Drawing.Size(1099, 164)
        Me.lcDisplaysAndControllers.TabIndex = 0
        Me.lcDisplaysAndControllers.Text = "LayoutControl1"
        '
        'txeDisplayName
        '
        Me.txeDisplayName.Location = New System.Drawing.Point(192, 7)
        Me.txeDisplayName.MinimumSize = New System.Drawing.Size(200, 0)
        Me.txeDisplayName.Name = "txeDisplayName"
        Me.txeDisplayName.Size = New System.Drawing.Size(200, 20)
        Me.txeDisplayName.StyleController = Me.lcDisplaysAndControllers
        Me.txeDisplayName.TabIndex = 25
        '
        'lueDACControllerEthernet
        '
        Me.lueDACControllerEthernet.Cursor = System.Windows.Forms.Cursors.Default
        Me.lueDACControllerEthernet.Location = New System.Drawing.Point(192, 65)
        Me.lueDACControllerEthernet.MaximumSize = New System.Drawing.Size(c_widthCombobox, 0)
        Me.lueDACControllerEthernet.MinimumSize = New System.Drawing.Size(c_widthCombobox, 0)
        Me.lueDACControllerEthernet.Name = "lueDACControllerEthernet"
        Me.lueDACControllerEthernet.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueDACControllerEthernet.Properties.BestFitRowCount = 3
        Me.lueDACControllerEthernet.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueDACControllerEthernet.Properties.DropDownRows = 3
        Me.lueDACControllerEthernet.Properties.NullText = "Bitte auswählen ..."
        Me.lueDACControllerEthernet.Properties.PopupFormMinSize = New System.Drawing.Size(10, 10)
        Me.lueDACControllerEthernet.Properties.PopupSizeable = False
        Me.lueDACControllerEthernet.Properties.PopupWidth = c_widthCombobox
        Me.lueDACControllerEthernet.Properties.ShowFooter = False
        Me.lueDACControllerEthernet.Properties.ShowHeader = False
        Me.lueDACControllerEthernet.Properties.ShowLines = False
        Me.lueDACControllerEthernet.Size = New System.Drawing.Size(c_widthCombobox, 20)
        Me.lueDACControllerEthernet.StyleController = Me.lcDisplaysAndControllers
        Me.lueDACControllerEthernet.TabIndex = 19
        '
        'picDACControllerInfo
        '
        Me.picDACControllerInfo.EditValue = My.Resources.Resources.info
        Me.picDACControllerInfo.Location = New System.Drawing.Point(396, 7)
        Me.picDACControllerInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picDACControllerInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picDACControllerInfo.Name = "picDACControllerInfo"
        Me.picDACControllerInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picDACControllerInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picDACControllerInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picDACControllerInfo.Size = New System.Drawing.Size(20, 20)
        Me.picDACControllerInfo.StyleController = Me.lcDisplaysAndControllers
        ToolTipItem1.Appearance.Image = My.Resources.Resources.img_pro_000394
        ToolTipItem1.Appearance.Options.UseImage = True
        ToolTipItem1.Image = My.Resources.Resources.img_pro_000394
        ToolTipItem1.Text = "Supertooltip"
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.picDACControllerInfo.SuperTip = SuperToolTip1
        Me.picDACControllerInfo.TabIndex = 15
        '
        'chkDACInstalledInControllBox
        '
        Me.chkDACInstalledInControllBox.Location = New System.Drawing.Point(192, 94)
        Me.chkDACInstalledInControllBox.Name = "chkDACInstalledInControllBox"
        Me.chkDACInstalledInControllBox.Properties.Caption = ""
        Me.chkDACInstalledInControllBox.Size = New System.Drawing.Size(200, 19)
        Me.chkDACInstalledInControllBox.StyleController = Me.lcDisplaysAndControllers
        Me.chkDACInstalledInControllBox.TabIndex = 20
        '
        'lueDACControllerDP
        '
        Me.lueDACControllerDP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lueDACControllerDP.Location = New System.Drawing.Point(192, 36)
        Me.lueDACControllerDP.MaximumSize = New System.Drawing.Size(c_widthCombobox, 0)
        Me.lueDACControllerDP.MinimumSize = New System.Drawing.Size(c_widthCombobox, 0)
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
        Me.lueDACControllerDP.Size = New System.Drawing.Size(c_widthCombobox, 20)
        Me.lueDACControllerDP.StyleController = Me.lcDisplaysAndControllers
        Me.lueDACControllerDP.TabIndex = 18
        '
        'btnDACApply
        '
        Me.btnDACApply.Location = New System.Drawing.Point(992, 43)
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
        Me.btnDACAdd.Location = New System.Drawing.Point(992, 7)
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
        Me.mevDACProduct.Location = New System.Drawing.Point(828, 7)
        Me.mevDACProduct.Name = "mevDACProduct"
        Me.mevDACProduct.ShowAll = False
        Me.mevDACProduct.Size = New System.Drawing.Size(150, 150)
        Me.mevDACProduct.TabIndex = 22
        Me.mevDACProduct.TabStop = False
        '
        'lcgDisplaysAndControllers
        '
        Me.lcgDisplaysAndControllers.CustomizationFormText = "LayoutControlGroup3"
        Me.lcgDisplaysAndControllers.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgDisplaysAndControllers.GroupBordersVisible = False
        Me.lcgDisplaysAndControllers.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgDisplaysAndControllersInternal})
        Me.lcgDisplaysAndControllers.Location = New System.Drawing.Point(0, 0)
        Me.lcgDisplaysAndControllers.Name = "lcgDisplaysAndControllers"
        Me.lcgDisplaysAndControllers.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgDisplaysAndControllers.Size = New System.Drawing.Size(1099, 164)
        Me.lcgDisplaysAndControllers.Text = "lcgDisplaysAndControllers"
        Me.lcgDisplaysAndControllers.TextVisible = False
        '
        'lcgDisplaysAndControllersInternal
        '
        Me.lcgDisplaysAndControllersInternal.CustomizationFormText = "lcgDisplaysAndControllersInternal"
        Me.lcgDisplaysAndControllersInternal.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciDACApply, Me.lciDACAdd, Me.lciDACProduct, Me.lciDACControllerInfo, Me.lciDACInstalledInControlBox, Me.lciDACController, Me.lciDACControllerEthernet, Me.lciDisplayName})
        Me.lcgDisplaysAndControllersInternal.Location = New System.Drawing.Point(0, 0)
        Me.lcgDisplaysAndControllersInternal.Name = "lcgDisplaysAndControllersInternal"
        Me.lcgDisplaysAndControllersInternal.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgDisplaysAndControllersInternal.Size = New System.Drawing.Size(1099, 164)
        Me.lcgDisplaysAndControllersInternal.Spacing = New DevExpress.XtraLayout.Utils.Padding(-1, -1, -1, -1)
        Me.lcgDisplaysAndControllersInternal.Text = "lcgDisplaysAndControllersInternal"
        Me.lcgDisplaysAndControllersInternal.TextVisible = False
        '
        'lciDACApply
        '
        Me.lciDACApply.Control = Me.btnDACApply
        Me.lciDACApply.CustomizationFormText = "lciDACApply"
        Me.lciDACApply.Location = New System.Drawing.Point(975, 36)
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
        Me.lciDACAdd.Location = New System.Drawing.Point(975, 0)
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
        Me.lciDACProduct.Location = New System.Drawing.Point(821, 0)
        Me.lciDACProduct.MaxSize = New System.Drawing.Size(154, 154)
        Me.lciDACProduct.MinSize = New System.Drawing.Size(154, 154)
        Me.lciDACProduct.Name = "lciDACProduct"
        Me.lciDACProduct.Size = New System.Drawing.Size(154, 154)
        Me.lciDACProduct.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDACProduct.Text = "lciDACProduct"
        Me.lciDACProduct.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDACProduct.TextToControlDistance = 0
        Me.lciDACProduct.TextVisible = False
        '
        'lciDACControllerInfo
        '
        Me.lciDACControllerInfo.Control = Me.picDACControllerInfo
        Me.lciDACControllerInfo.CustomizationFormText = "lciDACControllerInfo"
        Me.lciDACControllerInfo.Location = New System.Drawing.Point(389, 0)
        Me.lciDACControllerInfo.MinSize = New System.Drawing.Size(24, 24)
        Me.lciDACControllerInfo.Name = "lciDACControllerInfo"
        Me.lciDACControllerInfo.Size = New System.Drawing.Size(432, 154)
        Me.lciDACControllerInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDACControllerInfo.Text = "lciDACControllerInfo"
        Me.lciDACControllerInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDACControllerInfo.TextToControlDistance = 0
        Me.lciDACControllerInfo.TextVisible = False
        '
        'lciDACInstalledInControlBox
        '
        Me.lciDACInstalledInControlBox.Control = Me.chkDACInstalledInControllBox
        Me.lciDACInstalledInControlBox.CustomizationFormText = "lciDACInstalledInControllBox"
        Me.lciDACInstalledInControlBox.Location = New System.Drawing.Point(0, 87)
        Me.lciDACInstalledInControlBox.Name = "lciDACInstalledInControllBox"
        Me.lciDACInstalledInControlBox.Size = New System.Drawing.Size(389, 67)
        Me.lciDACInstalledInControlBox.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciDACInstalledInControlBox.Text = "lciDACInstalledInControllBox"
        Me.lciDACInstalledInControlBox.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDACInstalledInControlBox.TextSize = New System.Drawing.Size(180, 13)
        Me.lciDACInstalledInControlBox.TextToControlDistance = 5
        '
        'lciDACController
        '
        Me.lciDACController.Control = Me.lueDACControllerDP
        Me.lciDACController.CustomizationFormText = "lciDACController"
        Me.lciDACController.Location = New System.Drawing.Point(0, 29)
        Me.lciDACController.Name = "lciDACController"
        Me.lciDACController.Size = New System.Drawing.Size(389, 29)
        Me.lciDACController.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciDACController.Text = "lciDACController"
        Me.lciDACController.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDACController.TextSize = New System.Drawing.Size(180, 13)
        Me.lciDACController.TextToControlDistance = 5
        '
        'lciDACControllerEthernet
        '
        Me.lciDACControllerEthernet.Control = Me.lueDACControllerEthernet
        Me.lciDACControllerEthernet.CustomizationFormText = "lciDACControllerEthernet"
        Me.lciDACControllerEthernet.Location = New System.Drawing.Point(0, 58)
        Me.lciDACControllerEthernet.Name = "lciDACControllerEthernet"
        Me.lciDACControllerEthernet.Size = New System.Drawing.Size(389, 29)
        Me.lciDACControllerEthernet.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciDACControllerEthernet.Text = "lciDACControllerEthernet"
        Me.lciDACControllerEthernet.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDACControllerEthernet.TextSize = New System.Drawing.Size(180, 13)
        Me.lciDACControllerEthernet.TextToControlDistance = 5
        '
        'lciDisplayName
        '
        Me.lciDisplayName.Control = Me.txeDisplayName
        Me.lciDisplayName.CustomizationFormText = "lciDisplayName"
        Me.lciDisplayName.Location = New System.Drawing.Point(0, 0)
        Me.lciDisplayName.Name = "lciDisplayName"
        Me.lciDisplayName.Size = New System.Drawing.Size(389, 29)
        Me.lciDisplayName.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.lciDisplayName.Text = "lciDisplayName"
        Me.lciDisplayName.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDisplayName.TextSize = New System.Drawing.Size(180, 13)
        Me.lciDisplayName.TextToControlDistance = 5
        '
        'picControllerNetInfo
        '
        Me.picControllerNetInfo.EditValue = My.Resources.Resources.info
        Me.picControllerNetInfo.Location = New System.Drawing.Point(236, 43)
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
        Me.lueControllerNet.Location = New System.Drawing.Point(102, 43)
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
        Me.txeControllerCount.Location = New System.Drawing.Point(584, 39)
        Me.txeControllerCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerCount.Name = "txeControllerCount"
        Me.txeControllerCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeControllerCount.Properties.Appearance.Options.UseFont = True
        Me.txeControllerCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeControllerCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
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
        Me.txeSlavesCount.Location = New System.Drawing.Point(683, 39)
        Me.txeSlavesCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeSlavesCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeSlavesCount.Name = "txeSlavesCount"
        Me.txeSlavesCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSlavesCount.Properties.Appearance.Options.UseFont = True
        Me.txeSlavesCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSlavesCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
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
        Me.txeControllerMinCount.Location = New System.Drawing.Point(440, 39)
        Me.txeControllerMinCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerMinCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerMinCount.Name = "txeControllerMinCount"
        Me.txeControllerMinCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeControllerMinCount.Properties.Appearance.Options.UseFont = True
        Me.txeControllerMinCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeControllerMinCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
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
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciProductTypes, Me.lcgBoxesAndComponents, Me.lcgSystemInfo, Me.lcgSummaryModules, Me.lcgControllerNet})
        Me.lcgMain.Location = New System.Drawing.Point(0, 0)
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Size = New System.Drawing.Size(1125, 660)
        Me.lcgMain.Text = "lcgMain"
        Me.lcgMain.TextVisible = False
        '
        'lciProductTypes
        '
        Me.lciProductTypes.Control = Me.tcProductTypes
        Me.lciProductTypes.CustomizationFormText = "lciProductTypes"
        Me.lciProductTypes.Location = New System.Drawing.Point(0, 115)
        Me.lciProductTypes.MaxSize = New System.Drawing.Size(0, 199)
        Me.lciProductTypes.MinSize = New System.Drawing.Size(104, 199)
        Me.lciProductTypes.Name = "lciProductTypes"
        Me.lciProductTypes.Size = New System.Drawing.Size(1105, 199)
        Me.lciProductTypes.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciProductTypes.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, -4, 3, 0)
        Me.lciProductTypes.Text = "lciProductTypes"
        Me.lciProductTypes.TextSize = New System.Drawing.Size(0, 0)
        Me.lciProductTypes.TextToControlDistance = 0
        Me.lciProductTypes.TextVisible = False
        '
        'lcgBoxesAndComponents
        '
        Me.lcgBoxesAndComponents.CustomizationFormText = "lcgBoxesAndComponents"
        Me.lcgBoxesAndComponents.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciBoxesAndComponents, Me.lciDelete, Me.LayoutControlItem3})
        Me.lcgBoxesAndComponents.Location = New System.Drawing.Point(0, 314)
        Me.lcgBoxesAndComponents.Name = "lcgBoxesAndComponents"
        Me.lcgBoxesAndComponents.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgBoxesAndComponents.Size = New System.Drawing.Size(1105, 326)
        Me.lcgBoxesAndComponents.Text = "lcgBoxesAndComponents"
        '
        'lciBoxesAndComponents
        '
        Me.lciBoxesAndComponents.Control = Me.gridBoxesAndComponents
        Me.lciBoxesAndComponents.CustomizationFormText = "lciBoxesAndComponents"
        Me.lciBoxesAndComponents.Location = New System.Drawing.Point(0, 0)
        Me.lciBoxesAndComponents.MinSize = New System.Drawing.Size(104, 24)
        Me.lciBoxesAndComponents.Name = "lciBoxesAndComponents"
        Me.lciBoxesAndComponents.Size = New System.Drawing.Size(975, 291)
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
        Me.lciDelete.Location = New System.Drawing.Point(975, 0)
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
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.btnDeleteAll
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(975, 36)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(114, 255)
        Me.LayoutControlItem3.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 10)
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'lcgSystemInfo
        '
        Me.lcgSystemInfo.CustomizationFormText = "lcgSystemInfo"
        Me.lcgSystemInfo.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciControllerMinCount, Me.lciControllerCount, Me.lciSlaves})
        Me.lcgSystemInfo.Location = New System.Drawing.Point(260, 0)
        Me.lcgSystemInfo.Name = "lcgSystemInfo"
        Me.lcgSystemInfo.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgSystemInfo.Size = New System.Drawing.Size(473, 115)
        Me.lcgSystemInfo.Text = "lcgSystemInfo"
        '
        'lciControllerMinCount
        '
        Me.lciControllerMinCount.Control = Me.txeControllerMinCount
        Me.lciControllerMinCount.CustomizationFormText = "lciControllerMinCount"
        Me.lciControllerMinCount.Location = New System.Drawing.Point(0, 0)
        Me.lciControllerMinCount.Name = "lciControllerMinCount"
        Me.lciControllerMinCount.Size = New System.Drawing.Size(214, 80)
        Me.lciControllerMinCount.Text = "lciControllerMinCount"
        Me.lciControllerMinCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciControllerMinCount.TextSize = New System.Drawing.Size(155, 26)
        Me.lciControllerMinCount.TextToControlDistance = 5
        '
        'lciControllerCount
        '
        Me.lciControllerCount.Control = Me.txeControllerCount
        Me.lciControllerCount.CustomizationFormText = "lciControllerCount"
        Me.lciControllerCount.Location = New System.Drawing.Point(214, 0)
        Me.lciControllerCount.Name = "lciControllerCount"
        Me.lciControllerCount.Size = New System.Drawing.Size(144, 80)
        Me.lciControllerCount.Text = "lciControllerCount"
        Me.lciControllerCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.lciControllerCount.TextSize = New System.Drawing.Size(85, 13)
        Me.lciControllerCount.TextToControlDistance = 5
        '
        'lciSlaves
        '
        Me.lciSlaves.Control = Me.txeSlavesCount
        Me.lciSlaves.CustomizationFormText = "lciSlaves"
        Me.lciSlaves.Location = New System.Drawing.Point(358, 0)
        Me.lciSlaves.Name = "lciSlaves"
        Me.lciSlaves.Size = New System.Drawing.Size(99, 80)
        Me.lciSlaves.Text = "lciSlaves"
        Me.lciSlaves.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.lciSlaves.TextSize = New System.Drawing.Size(40, 13)
        Me.lciSlaves.TextToControlDistance = 5
        '
        'lcgSummaryModules
        '
        Me.lcgSummaryModules.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgSummaryModules.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSumASEPModulesFD, Me.lciSumASEMCModulesFD, Me.lciSumASEMModulesSD, Me.lciSumRelay, Me.lciSumASEMModulesFD, Me.lciSumLightSwitches})
        Me.lcgSummaryModules.Location = New System.Drawing.Point(733, 0)
        Me.lcgSummaryModules.Name = "lcgSummaryModules"
        Me.lcgSummaryModules.Size = New System.Drawing.Size(372, 115)
        Me.lcgSummaryModules.Text = "lcgSummaryModules"
        '
        'lciSumASEPModulesFD
        '
        Me.lciSumASEPModulesFD.Control = Me.txeCountASEPModulesFD
        Me.lciSumASEPModulesFD.CustomizationFormText = "lciCountASEPModulesFD"
        Me.lciSumASEPModulesFD.Location = New System.Drawing.Point(0, 0)
        Me.lciSumASEPModulesFD.Name = "lciSumASEPModulesFD"
        Me.lciSumASEPModulesFD.Size = New System.Drawing.Size(172, 24)
        Me.lciSumASEPModulesFD.Text = "lciSumASEPModulesFD"
        Me.lciSumASEPModulesFD.TextSize = New System.Drawing.Size(115, 13)
        '
        'lciSumASEMCModulesFD
        '
        Me.lciSumASEMCModulesFD.Control = Me.txeCountASEMCModulesFD
        Me.lciSumASEMCModulesFD.CustomizationFormText = "lciCountASEMCModulesFD"
        Me.lciSumASEMCModulesFD.Location = New System.Drawing.Point(0, 48)
        Me.lciSumASEMCModulesFD.Name = "lciSumASEMCModulesFD"
        Me.lciSumASEMCModulesFD.Size = New System.Drawing.Size(172, 24)
        Me.lciSumASEMCModulesFD.Text = "lciSumASEMCModulesFD"
        Me.lciSumASEMCModulesFD.TextSize = New System.Drawing.Size(115, 13)
        '
        'lciSumASEMModulesSD
        '
        Me.lciSumASEMModulesSD.Control = Me.txeCountASEMModulesSD
        Me.lciSumASEMModulesSD.CustomizationFormText = "lciCountASEMModulesSD"
        Me.lciSumASEMModulesSD.Location = New System.Drawing.Point(172, 0)
        Me.lciSumASEMModulesSD.Name = "lciSumASEMModulesSD"
        Me.lciSumASEMModulesSD.Size = New System.Drawing.Size(176, 24)
        Me.lciSumASEMModulesSD.Text = "lciSumASEMModulesSD"
        Me.lciSumASEMModulesSD.TextSize = New System.Drawing.Size(115, 13)
        '
        'lciSumRelay
        '
        Me.lciSumRelay.Control = Me.txeSumRelay
        Me.lciSumRelay.CustomizationFormText = "lciSumRelay"
        Me.lciSumRelay.Location = New System.Drawing.Point(172, 24)
        Me.lciSumRelay.Name = "lciSumRelay"
        Me.lciSumRelay.Size = New System.Drawing.Size(176, 24)
        Me.lciSumRelay.Text = "lciSumRelay"
        Me.lciSumRelay.TextSize = New System.Drawing.Size(115, 13)
        '
        'lciSumASEMModulesFD
        '
        Me.lciSumASEMModulesFD.Control = Me.txeCountASEMModulesFD
        Me.lciSumASEMModulesFD.CustomizationFormText = "lciCountASEMModulesFD"
        Me.lciSumASEMModulesFD.Location = New System.Drawing.Point(0, 24)
        Me.lciSumASEMModulesFD.Name = "lciSumASEMModulesFD"
        Me.lciSumASEMModulesFD.Size = New System.Drawing.Size(172, 24)
        Me.lciSumASEMModulesFD.Text = "lciSumASEMModulesFD"
        Me.lciSumASEMModulesFD.TextSize = New System.Drawing.Size(115, 13)
        '
        'lciSumLightSwitches
        '
        Me.lciSumLightSwitches.Control = Me.txeSumLightSwitches
        Me.lciSumLightSwitches.CustomizationFormText = "lciSumLightSwitches"
        Me.lciSumLightSwitches.Location = New System.Drawing.Point(172, 48)
        Me.lciSumLightSwitches.Name = "lciSumLightSwitches"
        Me.lciSumLightSwitches.Size = New System.Drawing.Size(176, 24)
        Me.lciSumLightSwitches.Text = "lciSumLightSwitches"
        Me.lciSumLightSwitches.TextSize = New System.Drawing.Size(115, 13)
        '
        'lcgControllerNet
        '
        Me.lcgControllerNet.CustomizationFormText = "lcgControllerNet"
        Me.lcgControllerNet.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciControllerNet, Me.lciControllerNetInfo})
        Me.lcgControllerNet.Location = New System.Drawing.Point(0, 0)
        Me.lcgControllerNet.Name = "lcgControllerNet"
        Me.lcgControllerNet.Size = New System.Drawing.Size(260, 115)
        Me.lcgControllerNet.Text = "lcgControllerNet"
        '
        'lciControllerNet
        '
        Me.lciControllerNet.Control = Me.lueControllerNet
        Me.lciControllerNet.ControlAlignment = System.Drawing.ContentAlignment.TopRight
        Me.lciControllerNet.CustomizationFormText = "lciControllerNet"
        Me.lciControllerNet.FillControlToClientArea = False
        Me.lciControllerNet.Location = New System.Drawing.Point(0, 0)
        Me.lciControllerNet.Name = "lciControllerNet"
        Me.lciControllerNet.Size = New System.Drawing.Size(202, 72)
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
        Me.lciControllerNetInfo.Size = New System.Drawing.Size(34, 72)
        Me.lciControllerNetInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControllerNetInfo.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 0)
        Me.lciControllerNetInfo.Text = "lciControllerNetInfo"
        Me.lciControllerNetInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciControllerNetInfo.TextToControlDistance = 0
        Me.lciControllerNetInfo.TextVisible = False
        '
        'colControlBoxType
        '
        Me.colControlBoxType.Name = "colControlBoxType"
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
        'StandardControlBoxesPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Name = "StandardControlBoxesPanel"
        Me.Size = New System.Drawing.Size(1125, 660)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.txeSumLightSwitches.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSumRelay.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMModulesSD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMCModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEPModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.lciSCBController, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSCBRelayModule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSCBCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiSCBLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSCBProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSCBApply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSCBAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControlboxName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpLooseComponents.ResumeLayout(False)
        CType(Me.lcLooseComponents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcLooseComponents.ResumeLayout(False)
        CType(Me.txeLooseComponetsName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueLooseComponentsDP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueLooseComponentsEthernet.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLooseC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeLooseComponentCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgLooseComponents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgLooseComponentsInternal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLooseComponentCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLCIncludingProfibusPlugForDoubleController, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLCProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLCApply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLCAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLooseComponentsEthernet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLooseComponentsDP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLooseComponetsName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpDisplaysAndControllers.ResumeLayout(False)
        CType(Me.lcDisplaysAndControllers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcDisplaysAndControllers.ResumeLayout(False)
        CType(Me.txeDisplayName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueDACControllerEthernet.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDACControllerInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDACInstalledInControllBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueDACControllerDP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgDisplaysAndControllers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgDisplaysAndControllersInternal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDACApply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDACAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDACProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDACControllerInfo, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.lcgBoxesAndComponents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciBoxesAndComponents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSystemInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerMinCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSlaves, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSummaryModules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEPModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEMCModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEMModulesSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumRelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEMModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumLightSwitches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgControllerNet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerNet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerNetInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
