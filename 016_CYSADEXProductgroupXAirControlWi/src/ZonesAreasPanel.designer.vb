Partial Class ZonesAreasPanel
    Inherits AbstractXAirControlWizardSubPanel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ZonesAreasPanel))
        Me.trlAerasZones = New DevExpress.XtraTreeList.TreeList()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.VolumeFlowControllersResultGrid = New CYSADEX.Productgroup.XAirControl.Wizards.VolumeFlowControllerPanel()
        Me.lueConnectionAHU = New DevExpress.XtraEditors.LookUpEdit()
        Me.icVolumeFlowMax = New CYSADEX.Core.Forms.InputControl()
        Me.ProductResultListView = New CYSADEX.Presentation.Win.Views.ProductResultListView()
        Me.SupplyAir = New DevExpress.XtraTab.XtraTabControl()
        Me.tbcSupplyAir = New DevExpress.XtraTab.XtraTabPage()
        Me.ControlSelectionCriteriaSupply = New CYSADEX.Productgroup.XAirControl.Wizards.ControlSelectionCriteria()
        Me.tbcExhaustAir = New DevExpress.XtraTab.XtraTabPage()
        Me.ControlSelectionCriteriaExhaust = New CYSADEX.Productgroup.XAirControl.Wizards.ControlSelectionCriteria()
        Me.chkXAIRZMOCOVER = New DevExpress.XtraEditors.CheckEdit()
        Me.chkCommonExtractAirController = New DevExpress.XtraEditors.CheckEdit()
        Me.chkCentralWaterTemperatureSensor = New DevExpress.XtraEditors.CheckEdit()
        Me.chkCentralOutdoorAirTemperatureSensor = New DevExpress.XtraEditors.CheckEdit()
        Me.chkPrecursorBranchControlling = New DevExpress.XtraEditors.CheckEdit()
        Me.chkXAIRPCASE230V = New DevExpress.XtraEditors.CheckEdit()
        Me.chkXAIRPCASEC = New DevExpress.XtraEditors.CheckEdit()
        Me.chkHeatingValve = New DevExpress.XtraEditors.CheckEdit()
        Me.chkCoolingValve = New DevExpress.XtraEditors.CheckEdit()
        Me.chkCombiValve = New DevExpress.XtraEditors.CheckEdit()
        Me.chkWay6Valve = New DevExpress.XtraEditors.CheckEdit()
        Me.pieHeatingValve = New DevExpress.XtraEditors.PictureEdit()
        Me.pieCoolingValve = New DevExpress.XtraEditors.PictureEdit()
        Me.pieCombiValve = New DevExpress.XtraEditors.PictureEdit()
        Me.pieWay6Valve = New DevExpress.XtraEditors.PictureEdit()
        Me.piePrecursorBranchControlling = New DevExpress.XtraEditors.PictureEdit()
        Me.icVolumeFlowMin = New CYSADEX.Core.Forms.InputControl()
        Me.lciConnectionAHU3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCopyToOtherZones = New DevExpress.XtraLayout.LayoutControlItem()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgZoneCriteria = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgVolumeFlowGrid = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSensors = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgOperatingUnits = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgFunctions = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciXAirPCase230V = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciZoneModuleCover = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCommonExtractAirController = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciPrecursorBranchControlling = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCentralOutdoorAirTempSensor = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCentralWaterTempSensor = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciXAirPCaseC = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciPrecursorBranchControllingInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgHeatingCoolingValves = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciHeatingValve = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCoolingValve = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCombiValve = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWay6Valve = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciHeatingValveInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCoolingValveInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCombiValveInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWay6ValveInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgProductResultListView = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciProductResultListView = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciVolumeFlowMax = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgZonesAreas = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciTreeListAerasZones = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplitterItem1 = New DevExpress.XtraLayout.SplitterItem()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.BehaviorManager1 = New DevExpress.Utils.Behaviors.BehaviorManager(Me.components)
        CType(Me.trlAerasZones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        Me.XtraScrollableControl1.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.lueConnectionAHU.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SupplyAir, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SupplyAir.SuspendLayout()
        Me.tbcSupplyAir.SuspendLayout()
        Me.tbcExhaustAir.SuspendLayout()
        CType(Me.chkXAIRZMOCOVER.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCommonExtractAirController.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCentralWaterTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCentralOutdoorAirTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPrecursorBranchControlling.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkXAIRPCASE230V.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkXAIRPCASEC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHeatingValve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCoolingValve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCombiValve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWay6Valve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieHeatingValve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieCoolingValve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieCombiValve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieWay6Valve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piePrecursorBranchControlling.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciConnectionAHU3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCopyToOtherZones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgZoneCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgVolumeFlowGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSensors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgOperatingUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciXAirPCase230V, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciZoneModuleCover, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCommonExtractAirController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciPrecursorBranchControlling, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCentralOutdoorAirTempSensor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCentralWaterTempSensor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciXAirPCaseC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciPrecursorBranchControllingInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgHeatingCoolingValves, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciHeatingValve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCoolingValve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCombiValve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWay6Valve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciHeatingValveInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCoolingValveInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCombiValveInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWay6ValveInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgProductResultListView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciProductResultListView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeFlowMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgZonesAreas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTreeListAerasZones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trlAerasZones
        '
        Me.trlAerasZones.DataSource = Nothing
        Me.trlAerasZones.Location = New System.Drawing.Point(24, 42)
        Me.trlAerasZones.Name = "trlAerasZones"
        Me.trlAerasZones.OptionsSelection.MultiSelectMode = DevExpress.XtraTreeList.TreeListMultiSelectMode.CellSelect
        Me.trlAerasZones.Size = New System.Drawing.Size(232, 1037)
        Me.trlAerasZones.TabIndex = 0
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.XtraScrollableControl1)
        Me.LayoutControl1.Controls.Add(Me.trlAerasZones)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2065, 103, 898, 887)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(957, 1103)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'XtraScrollableControl1
        '
        Me.XtraScrollableControl1.Controls.Add(Me.LayoutControl2)
        Me.XtraScrollableControl1.Location = New System.Drawing.Point(265, 42)
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        Me.XtraScrollableControl1.Size = New System.Drawing.Size(668, 1037)
        Me.XtraScrollableControl1.TabIndex = 7
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.VolumeFlowControllersResultGrid)
        Me.LayoutControl2.Controls.Add(Me.lueConnectionAHU)
        Me.LayoutControl2.Controls.Add(Me.icVolumeFlowMax)
        Me.LayoutControl2.Controls.Add(Me.ProductResultListView)
        Me.LayoutControl2.Controls.Add(Me.SupplyAir)
        Me.LayoutControl2.Controls.Add(Me.chkXAIRZMOCOVER)
        Me.LayoutControl2.Controls.Add(Me.chkCommonExtractAirController)
        Me.LayoutControl2.Controls.Add(Me.chkCentralWaterTemperatureSensor)
        Me.LayoutControl2.Controls.Add(Me.chkCentralOutdoorAirTemperatureSensor)
        Me.LayoutControl2.Controls.Add(Me.chkPrecursorBranchControlling)
        Me.LayoutControl2.Controls.Add(Me.chkXAIRPCASE230V)
        Me.LayoutControl2.Controls.Add(Me.chkXAIRPCASEC)
        Me.LayoutControl2.Controls.Add(Me.chkHeatingValve)
        Me.LayoutControl2.Controls.Add(Me.chkCoolingValve)
        Me.LayoutControl2.Controls.Add(Me.chkCombiValve)
        Me.LayoutControl2.Controls.Add(Me.chkWay6Valve)
        Me.LayoutControl2.Controls.Add(Me.pieHeatingValve)
        Me.LayoutControl2.Controls.Add(Me.pieCoolingValve)
        Me.LayoutControl2.Controls.Add(Me.pieCombiValve)
        Me.LayoutControl2.Controls.Add(Me.pieWay6Valve)
        Me.LayoutControl2.Controls.Add(Me.piePrecursorBranchControlling)
        Me.LayoutControl2.Controls.Add(Me.icVolumeFlowMin)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.HiddenItems.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciConnectionAHU3, Me.lciCopyToOtherZones})
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2170, 57, 1053, 785)
        Me.LayoutControl2.Root = Me.Root
        Me.LayoutControl2.Size = New System.Drawing.Size(668, 1037)
        Me.LayoutControl2.TabIndex = 5
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'VolumeFlowControllersResultGrid
        '
        Me.VolumeFlowControllersResultGrid.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.VolumeFlowControllersResultGrid.Appearance.Options.UseBackColor = True
        Me.VolumeFlowControllersResultGrid.AutoScroll = True
        Me.VolumeFlowControllersResultGrid.gridContent = Nothing
        Me.VolumeFlowControllersResultGrid.Location = New System.Drawing.Point(12, 471)
        Me.VolumeFlowControllersResultGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.VolumeFlowControllersResultGrid.Name = "VolumeFlowControllersResultGrid"
        Me.VolumeFlowControllersResultGrid.Size = New System.Drawing.Size(620, 277)
        Me.VolumeFlowControllersResultGrid.TabIndex = 14
        '
        'lueConnectionAHU
        '
        Me.lueConnectionAHU.Location = New System.Drawing.Point(171, 529)
        Me.lueConnectionAHU.Name = "lueConnectionAHU"
        Me.lueConnectionAHU.Properties.Appearance.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.lueConnectionAHU.Properties.Appearance.Options.UseBackColor = True
        Me.lueConnectionAHU.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueConnectionAHU.Size = New System.Drawing.Size(446, 20)
        Me.lueConnectionAHU.StyleController = Me.LayoutControl2
        Me.lueConnectionAHU.TabIndex = 5
        '
        'icVolumeFlowMax
        '
        Me.icVolumeFlowMax.CommentID = ""
        Me.icVolumeFlowMax.CommentImage = Nothing
        Me.icVolumeFlowMax.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icVolumeFlowMax.ExtendedRangeMax = Nothing
        Me.icVolumeFlowMax.ExtendedRangeMin = Nothing
        Me.icVolumeFlowMax.InputWidth = 60.0!
        Me.icVolumeFlowMax.InternalValue = Double.NaN
        Me.icVolumeFlowMax.IsOptional = True
        Me.icVolumeFlowMax.LabelID = "Volume flow max"
        Me.icVolumeFlowMax.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.icVolumeFlowMax.LabelWidth = 115.0!
        Me.icVolumeFlowMax.Location = New System.Drawing.Point(239, 543)
        Me.icVolumeFlowMax.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icVolumeFlowMax.MinimumSize = New System.Drawing.Size(0, 24)
        Me.icVolumeFlowMax.Name = "icVolumeFlowMax"
        Me.icVolumeFlowMax.RangeWidth = 75.0!
        Me.icVolumeFlowMax.Size = New System.Drawing.Size(250, 24)
        Me.icVolumeFlowMax.SpezChar = ""
        Me.icVolumeFlowMax.StandardValues = Nothing
        Me.icVolumeFlowMax.StandardValuesExclusive = False
        Me.icVolumeFlowMax.TabIndex = 16
        Me.icVolumeFlowMax.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icVolumeFlowMax.Tooltip = ""
        Me.icVolumeFlowMax.Unit = Tools.Interchange.clsUnits.eUnit.Dimensionless
        Me.icVolumeFlowMax.UnitIsVisible = False
        Me.icVolumeFlowMax.UnitWidth = 50.0!
        '
        'ProductResultListView
        '
        Me.ProductResultListView.AutoScroll = True
        Me.ProductResultListView.Location = New System.Drawing.Point(24, 571)
        Me.ProductResultListView.MinimumSize = New System.Drawing.Size(0, 256)
        Me.ProductResultListView.Name = "ProductResultListView"
        Me.ProductResultListView.Size = New System.Drawing.Size(620, 442)
        Me.ProductResultListView.TabIndex = 15
        '
        'SupplyAir
        '
        Me.SupplyAir.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.SupplyAir.Appearance.Options.UseBackColor = True
        Me.SupplyAir.Location = New System.Drawing.Point(24, 150)
        Me.SupplyAir.MinimumSize = New System.Drawing.Size(0, 190)
        Me.SupplyAir.Name = "SupplyAir"
        Me.SupplyAir.SelectedTabPage = Me.tbcSupplyAir
        Me.SupplyAir.Size = New System.Drawing.Size(620, 305)
        Me.SupplyAir.TabIndex = 12
        Me.SupplyAir.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tbcSupplyAir, Me.tbcExhaustAir})
        '
        'tbcSupplyAir
        '
        Me.tbcSupplyAir.AutoScroll = True
        Me.tbcSupplyAir.Controls.Add(Me.ControlSelectionCriteriaSupply)
        Me.tbcSupplyAir.Name = "tbcSupplyAir"
        Me.tbcSupplyAir.Size = New System.Drawing.Size(614, 277)
        Me.tbcSupplyAir.Text = "SupplyAir"
        '
        'ControlSelectionCriteriaSupply
        '
        Me.ControlSelectionCriteriaSupply.AutoSize = True
        Me.ControlSelectionCriteriaSupply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlSelectionCriteriaSupply.Location = New System.Drawing.Point(0, 0)
        Me.ControlSelectionCriteriaSupply.Name = "ControlSelectionCriteriaSupply"
        Me.ControlSelectionCriteriaSupply.Size = New System.Drawing.Size(614, 277)
        Me.ControlSelectionCriteriaSupply.SupressEvent = False
        Me.ControlSelectionCriteriaSupply.TabIndex = 11
        '
        'tbcExhaustAir
        '
        Me.tbcExhaustAir.Controls.Add(Me.ControlSelectionCriteriaExhaust)
        Me.tbcExhaustAir.Name = "tbcExhaustAir"
        Me.tbcExhaustAir.Size = New System.Drawing.Size(614, 166)
        Me.tbcExhaustAir.Text = "ExhaustAir"
        '
        'ControlSelectionCriteriaExhaust
        '
        Me.ControlSelectionCriteriaExhaust.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlSelectionCriteriaExhaust.Location = New System.Drawing.Point(0, 0)
        Me.ControlSelectionCriteriaExhaust.Name = "ControlSelectionCriteriaExhaust"
        Me.ControlSelectionCriteriaExhaust.Size = New System.Drawing.Size(614, 166)
        Me.ControlSelectionCriteriaExhaust.SupressEvent = False
        Me.ControlSelectionCriteriaExhaust.TabIndex = 12
        '
        'chkXAIRZMOCOVER
        '
        Me.chkXAIRZMOCOVER.Location = New System.Drawing.Point(174, 105)
        Me.chkXAIRZMOCOVER.Name = "chkXAIRZMOCOVER"
        Me.chkXAIRZMOCOVER.Properties.Caption = "ZoneModuleCover"
        Me.chkXAIRZMOCOVER.Size = New System.Drawing.Size(364, 19)
        Me.chkXAIRZMOCOVER.StyleController = Me.LayoutControl2
        Me.chkXAIRZMOCOVER.TabIndex = 10
        '
        'chkCommonExtractAirController
        '
        Me.chkCommonExtractAirController.Location = New System.Drawing.Point(174, 82)
        Me.chkCommonExtractAirController.Name = "chkCommonExtractAirController"
        Me.chkCommonExtractAirController.Properties.Caption = "CommonExtractAirController"
        Me.chkCommonExtractAirController.Size = New System.Drawing.Size(364, 19)
        Me.chkCommonExtractAirController.StyleController = Me.LayoutControl2
        Me.chkCommonExtractAirController.TabIndex = 9
        '
        'chkCentralWaterTemperatureSensor
        '
        Me.chkCentralWaterTemperatureSensor.Location = New System.Drawing.Point(174, 12)
        Me.chkCentralWaterTemperatureSensor.Name = "chkCentralWaterTemperatureSensor"
        Me.chkCentralWaterTemperatureSensor.Properties.Caption = "CentralWaterTemperatureSensor"
        Me.chkCentralWaterTemperatureSensor.Size = New System.Drawing.Size(364, 19)
        Me.chkCentralWaterTemperatureSensor.StyleController = Me.LayoutControl2
        Me.chkCentralWaterTemperatureSensor.TabIndex = 6
        '
        'chkCentralOutdoorAirTemperatureSensor
        '
        Me.chkCentralOutdoorAirTemperatureSensor.Location = New System.Drawing.Point(174, 35)
        Me.chkCentralOutdoorAirTemperatureSensor.Name = "chkCentralOutdoorAirTemperatureSensor"
        Me.chkCentralOutdoorAirTemperatureSensor.Properties.Caption = "CentralOutdoorAirTemperatureSensor"
        Me.chkCentralOutdoorAirTemperatureSensor.Size = New System.Drawing.Size(364, 19)
        Me.chkCentralOutdoorAirTemperatureSensor.StyleController = Me.LayoutControl2
        Me.chkCentralOutdoorAirTemperatureSensor.TabIndex = 7
        '
        'chkPrecursorBranchControlling
        '
        Me.chkPrecursorBranchControlling.Location = New System.Drawing.Point(174, 58)
        Me.chkPrecursorBranchControlling.Name = "chkPrecursorBranchControlling"
        Me.chkPrecursorBranchControlling.Properties.Caption = "PrecursorBranchControlling"
        Me.chkPrecursorBranchControlling.Size = New System.Drawing.Size(178, 19)
        Me.chkPrecursorBranchControlling.StyleController = Me.LayoutControl2
        Me.chkPrecursorBranchControlling.TabIndex = 8
        '
        'chkXAIRPCASE230V
        '
        Me.chkXAIRPCASE230V.Location = New System.Drawing.Point(174, 128)
        Me.chkXAIRPCASE230V.Name = "chkXAIRPCASE230V"
        Me.chkXAIRPCASE230V.Properties.Caption = "X-AIR-PCASE230V"
        Me.chkXAIRPCASE230V.Size = New System.Drawing.Size(364, 19)
        Me.chkXAIRPCASE230V.StyleController = Me.LayoutControl2
        Me.chkXAIRPCASE230V.TabIndex = 10
        '
        'chkXAIRPCASEC
        '
        Me.chkXAIRPCASEC.Location = New System.Drawing.Point(174, 151)
        Me.chkXAIRPCASEC.Name = "chkXAIRPCASEC"
        Me.chkXAIRPCASEC.Properties.Caption = "X-AIR-PCASE-C"
        Me.chkXAIRPCASEC.Size = New System.Drawing.Size(458, 19)
        Me.chkXAIRPCASEC.StyleController = Me.LayoutControl2
        Me.chkXAIRPCASEC.TabIndex = 10
        '
        'chkHeatingValve
        '
        Me.chkHeatingValve.Location = New System.Drawing.Point(174, 39)
        Me.chkHeatingValve.Name = "chkHeatingValve"
        Me.chkHeatingValve.Properties.Caption = "HeatingValve"
        Me.chkHeatingValve.Size = New System.Drawing.Size(177, 19)
        Me.chkHeatingValve.StyleController = Me.LayoutControl2
        Me.chkHeatingValve.TabIndex = 10
        '
        'chkCoolingValve
        '
        Me.chkCoolingValve.Location = New System.Drawing.Point(174, 62)
        Me.chkCoolingValve.Name = "chkCoolingValve"
        Me.chkCoolingValve.Properties.Caption = "CoolingValve"
        Me.chkCoolingValve.Size = New System.Drawing.Size(177, 19)
        Me.chkCoolingValve.StyleController = Me.LayoutControl2
        Me.chkCoolingValve.TabIndex = 10
        '
        'chkCombiValve
        '
        Me.chkCombiValve.Location = New System.Drawing.Point(174, 85)
        Me.chkCombiValve.Name = "chkCombiValve"
        Me.chkCombiValve.Properties.Caption = "CombiValve"
        Me.chkCombiValve.Size = New System.Drawing.Size(177, 19)
        Me.chkCombiValve.StyleController = Me.LayoutControl2
        Me.chkCombiValve.TabIndex = 10
        '
        'chkWay6Valve
        '
        Me.chkWay6Valve.Location = New System.Drawing.Point(174, 108)
        Me.chkWay6Valve.Name = "chkWay6Valve"
        Me.chkWay6Valve.Properties.Caption = "Way6Valve"
        Me.chkWay6Valve.Size = New System.Drawing.Size(177, 19)
        Me.chkWay6Valve.StyleController = Me.LayoutControl2
        Me.chkWay6Valve.TabIndex = 10
        '
        'pieHeatingValve
        '
        Me.pieHeatingValve.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieHeatingValve.EditValue = resources.GetObject("pieHeatingValve.EditValue")
        Me.pieHeatingValve.Location = New System.Drawing.Point(517, 39)
        Me.pieHeatingValve.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieHeatingValve.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieHeatingValve.Name = "pieHeatingValve"
        Me.pieHeatingValve.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieHeatingValve.Properties.Appearance.Options.UseBackColor = True
        Me.pieHeatingValve.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieHeatingValve.Size = New System.Drawing.Size(20, 20)
        Me.pieHeatingValve.StyleController = Me.LayoutControl2
        Me.pieHeatingValve.TabIndex = 7
        '
        'pieCoolingValve
        '
        Me.pieCoolingValve.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieCoolingValve.EditValue = resources.GetObject("pieCoolingValve.EditValue")
        Me.pieCoolingValve.Location = New System.Drawing.Point(517, 63)
        Me.pieCoolingValve.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieCoolingValve.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieCoolingValve.Name = "pieCoolingValve"
        Me.pieCoolingValve.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieCoolingValve.Properties.Appearance.Options.UseBackColor = True
        Me.pieCoolingValve.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieCoolingValve.Size = New System.Drawing.Size(20, 20)
        Me.pieCoolingValve.StyleController = Me.LayoutControl2
        Me.pieCoolingValve.TabIndex = 7
        '
        'pieCombiValve
        '
        Me.pieCombiValve.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieCombiValve.EditValue = resources.GetObject("pieCombiValve.EditValue")
        Me.pieCombiValve.Location = New System.Drawing.Point(517, 87)
        Me.pieCombiValve.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieCombiValve.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieCombiValve.Name = "pieCombiValve"
        Me.pieCombiValve.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieCombiValve.Properties.Appearance.Options.UseBackColor = True
        Me.pieCombiValve.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieCombiValve.Size = New System.Drawing.Size(20, 20)
        Me.pieCombiValve.StyleController = Me.LayoutControl2
        Me.pieCombiValve.TabIndex = 7
        '
        'pieWay6Valve
        '
        Me.pieWay6Valve.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieWay6Valve.EditValue = resources.GetObject("pieWay6Valve.EditValue")
        Me.pieWay6Valve.Location = New System.Drawing.Point(517, 111)
        Me.pieWay6Valve.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieWay6Valve.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieWay6Valve.Name = "pieWay6Valve"
        Me.pieWay6Valve.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieWay6Valve.Properties.Appearance.Options.UseBackColor = True
        Me.pieWay6Valve.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieWay6Valve.Size = New System.Drawing.Size(20, 20)
        Me.pieWay6Valve.StyleController = Me.LayoutControl2
        Me.pieWay6Valve.TabIndex = 7
        '
        'piePrecursorBranchControlling
        '
        Me.piePrecursorBranchControlling.Cursor = System.Windows.Forms.Cursors.Default
        Me.piePrecursorBranchControlling.EditValue = resources.GetObject("piePrecursorBranchControlling.EditValue")
        Me.piePrecursorBranchControlling.Location = New System.Drawing.Point(518, 58)
        Me.piePrecursorBranchControlling.MaximumSize = New System.Drawing.Size(20, 20)
        Me.piePrecursorBranchControlling.MinimumSize = New System.Drawing.Size(20, 20)
        Me.piePrecursorBranchControlling.Name = "piePrecursorBranchControlling"
        Me.piePrecursorBranchControlling.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.piePrecursorBranchControlling.Properties.Appearance.Options.UseBackColor = True
        Me.piePrecursorBranchControlling.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.piePrecursorBranchControlling.Size = New System.Drawing.Size(20, 20)
        Me.piePrecursorBranchControlling.StyleController = Me.LayoutControl2
        Me.piePrecursorBranchControlling.TabIndex = 7
        '
        'icVolumeFlowMin
        '
        Me.icVolumeFlowMin.CommentID = ""
        Me.icVolumeFlowMin.CommentImage = Nothing
        Me.icVolumeFlowMin.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icVolumeFlowMin.ExtendedRangeMax = Nothing
        Me.icVolumeFlowMin.ExtendedRangeMin = Nothing
        Me.icVolumeFlowMin.InputWidth = 60.0!
        Me.icVolumeFlowMin.InternalValue = Double.NaN
        Me.icVolumeFlowMin.IsOptional = True
        Me.icVolumeFlowMin.LabelID = "Volume flow min"
        Me.icVolumeFlowMin.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.icVolumeFlowMin.LabelWidth = 115.0!
        Me.icVolumeFlowMin.Location = New System.Drawing.Point(24, 543)
        Me.icVolumeFlowMin.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icVolumeFlowMin.MinimumSize = New System.Drawing.Size(0, 24)
        Me.icVolumeFlowMin.Name = "icVolumeFlowMin"
        Me.icVolumeFlowMin.NoValueProvidedText = ""
        Me.icVolumeFlowMin.RangeWidth = 75.0!
        Me.icVolumeFlowMin.Size = New System.Drawing.Size(211, 24)
        Me.icVolumeFlowMin.SpezChar = ""
        Me.icVolumeFlowMin.StandardValues = Nothing
        Me.icVolumeFlowMin.StandardValuesExclusive = False
        Me.icVolumeFlowMin.TabIndex = 4
        Me.icVolumeFlowMin.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icVolumeFlowMin.Tooltip = ""
        Me.icVolumeFlowMin.Unit = Tools.Interchange.clsUnits.eUnit.Dimensionless
        Me.icVolumeFlowMin.UnitIsVisible = False
        Me.icVolumeFlowMin.UnitWidth = 50.0!
        '
        'lciConnectionAHU3
        '
        Me.lciConnectionAHU3.Control = Me.lueConnectionAHU
        Me.lciConnectionAHU3.CustomizationFormText = "LayoutControlItem3"
        Me.lciConnectionAHU3.Location = New System.Drawing.Point(0, 517)
        Me.lciConnectionAHU3.Name = "LayoutControlItem3"
        Me.lciConnectionAHU3.Size = New System.Drawing.Size(609, 24)
        Me.lciConnectionAHU3.Text = "ConnectionToAHU"
        Me.lciConnectionAHU3.TextSize = New System.Drawing.Size(156, 13)
        Me.lciConnectionAHU3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lciCopyToOtherZones
        '
        Me.lciCopyToOtherZones.Location = New System.Drawing.Point(0, 541)
        Me.lciCopyToOtherZones.Name = "lciCopyToOtherZones"
        Me.lciCopyToOtherZones.Size = New System.Drawing.Size(609, 26)
        Me.lciCopyToOtherZones.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCopyToOtherZones.TextVisible = False
        '
        'Root
        '
        Me.Root.CustomizationFormText = "Root"
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgZoneCriteria, Me.lcgVolumeFlowGrid, Me.lcgSensors, Me.lcgOperatingUnits, Me.lcgFunctions, Me.lcgHeatingCoolingValves, Me.lcgProductResultListView, Me.EmptySpaceItem5})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(668, 1037)
        Me.Root.TextVisible = False
        '
        'lcgZoneCriteria
        '
        Me.lcgZoneCriteria.CustomizationFormText = "lcgZoneCriteria"
        Me.lcgZoneCriteria.ExpandButtonVisible = True
        Me.lcgZoneCriteria.ExpandOnDoubleClick = True
        Me.lcgZoneCriteria.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.lcgZoneCriteria.Location = New System.Drawing.Point(0, 108)
        Me.lcgZoneCriteria.Name = "lcgZoneCriteria"
        Me.lcgZoneCriteria.Size = New System.Drawing.Size(648, 351)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.SupplyAir
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(624, 309)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'lcgVolumeFlowGrid
        '
        Me.lcgVolumeFlowGrid.ExpandButtonVisible = True
        Me.lcgVolumeFlowGrid.Expanded = False
        Me.lcgVolumeFlowGrid.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3})
        Me.lcgVolumeFlowGrid.Location = New System.Drawing.Point(0, 459)
        Me.lcgVolumeFlowGrid.Name = "lcgVolumeFlowGrid"
        Me.lcgVolumeFlowGrid.Size = New System.Drawing.Size(648, 27)
        Me.lcgVolumeFlowGrid.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.VolumeFlowControllersResultGrid
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "item0"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(624, 281)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'lcgSensors
        '
        Me.lcgSensors.CustomizationFormText = "lciSensors"
        Me.lcgSensors.ExpandButtonVisible = True
        Me.lcgSensors.Expanded = False
        Me.lcgSensors.ExpandOnDoubleClick = True
        Me.lcgSensors.Location = New System.Drawing.Point(0, 81)
        Me.lcgSensors.Name = "lcgSensors"
        Me.lcgSensors.ShowTabPageCloseButton = True
        Me.lcgSensors.Size = New System.Drawing.Size(648, 27)
        '
        'lcgOperatingUnits
        '
        Me.lcgOperatingUnits.ExpandButtonVisible = True
        Me.lcgOperatingUnits.Expanded = False
        Me.lcgOperatingUnits.ExpandOnDoubleClick = True
        Me.lcgOperatingUnits.Location = New System.Drawing.Point(0, 54)
        Me.lcgOperatingUnits.Name = "lcgOperatingUnits"
        Me.lcgOperatingUnits.Size = New System.Drawing.Size(648, 27)
        '
        'lcgFunctions
        '
        Me.lcgFunctions.ExpandButtonVisible = True
        Me.lcgFunctions.Expanded = False
        Me.lcgFunctions.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciXAirPCase230V, Me.lciZoneModuleCover, Me.lciCommonExtractAirController, Me.lciPrecursorBranchControlling, Me.lciCentralOutdoorAirTempSensor, Me.lciCentralWaterTempSensor, Me.lciXAirPCaseC, Me.lciPrecursorBranchControllingInfo, Me.EmptySpaceItem4})
        Me.lcgFunctions.Location = New System.Drawing.Point(0, 0)
        Me.lcgFunctions.Name = "lcgFunctions"
        Me.lcgFunctions.Size = New System.Drawing.Size(648, 27)
        '
        'lciXAirPCase230V
        '
        Me.lciXAirPCase230V.Control = Me.chkXAIRPCASE230V
        Me.lciXAirPCase230V.CustomizationFormText = "LayoutControlItem7"
        Me.lciXAirPCase230V.Location = New System.Drawing.Point(0, 116)
        Me.lciXAirPCase230V.Name = "lciXAirPCase230V"
        Me.lciXAirPCase230V.Size = New System.Drawing.Size(530, 23)
        Me.lciXAirPCase230V.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciZoneModuleCover
        '
        Me.lciZoneModuleCover.Control = Me.chkXAIRZMOCOVER
        Me.lciZoneModuleCover.CustomizationFormText = "LayoutControlItem7"
        Me.lciZoneModuleCover.Location = New System.Drawing.Point(0, 93)
        Me.lciZoneModuleCover.Name = "lciZoneModuleCover"
        Me.lciZoneModuleCover.Size = New System.Drawing.Size(530, 23)
        Me.lciZoneModuleCover.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciCommonExtractAirController
        '
        Me.lciCommonExtractAirController.Control = Me.chkCommonExtractAirController
        Me.lciCommonExtractAirController.CustomizationFormText = "LayoutControlItem6"
        Me.lciCommonExtractAirController.Location = New System.Drawing.Point(0, 70)
        Me.lciCommonExtractAirController.Name = "lciCommonExtractAirController"
        Me.lciCommonExtractAirController.Size = New System.Drawing.Size(530, 23)
        Me.lciCommonExtractAirController.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciPrecursorBranchControlling
        '
        Me.lciPrecursorBranchControlling.Control = Me.chkPrecursorBranchControlling
        Me.lciPrecursorBranchControlling.CustomizationFormText = "LayoutControlItem5"
        Me.lciPrecursorBranchControlling.Location = New System.Drawing.Point(0, 46)
        Me.lciPrecursorBranchControlling.Name = "lciPrecursorBranchControlling"
        Me.lciPrecursorBranchControlling.Size = New System.Drawing.Size(344, 24)
        Me.lciPrecursorBranchControlling.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciCentralOutdoorAirTempSensor
        '
        Me.lciCentralOutdoorAirTempSensor.Control = Me.chkCentralOutdoorAirTemperatureSensor
        Me.lciCentralOutdoorAirTempSensor.CustomizationFormText = "LayoutControlItem4"
        Me.lciCentralOutdoorAirTempSensor.Location = New System.Drawing.Point(0, 23)
        Me.lciCentralOutdoorAirTempSensor.Name = "lciCentralOutdoorAirTempSensor"
        Me.lciCentralOutdoorAirTempSensor.Size = New System.Drawing.Size(530, 23)
        Me.lciCentralOutdoorAirTempSensor.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciCentralWaterTempSensor
        '
        Me.lciCentralWaterTempSensor.Control = Me.chkCentralWaterTemperatureSensor
        Me.lciCentralWaterTempSensor.CustomizationFormText = "item0"
        Me.lciCentralWaterTempSensor.Location = New System.Drawing.Point(0, 0)
        Me.lciCentralWaterTempSensor.Name = "lciCentralWaterTempSensor"
        Me.lciCentralWaterTempSensor.Size = New System.Drawing.Size(530, 23)
        Me.lciCentralWaterTempSensor.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciXAirPCaseC
        '
        Me.lciXAirPCaseC.Control = Me.chkXAIRPCASEC
        Me.lciXAirPCaseC.CustomizationFormText = "LayoutControlItem7"
        Me.lciXAirPCaseC.Location = New System.Drawing.Point(0, 139)
        Me.lciXAirPCaseC.Name = "lciXAirPCaseC"
        Me.lciXAirPCaseC.Size = New System.Drawing.Size(624, 23)
        Me.lciXAirPCaseC.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciPrecursorBranchControllingInfo
        '
        Me.lciPrecursorBranchControllingInfo.Control = Me.piePrecursorBranchControlling
        Me.lciPrecursorBranchControllingInfo.CustomizationFormText = "lciPrecursorBranchControllingInfo"
        Me.lciPrecursorBranchControllingInfo.Location = New System.Drawing.Point(344, 46)
        Me.lciPrecursorBranchControllingInfo.Name = "lciPrecursorBranchControllingInfo"
        Me.lciPrecursorBranchControllingInfo.Size = New System.Drawing.Size(186, 24)
        Me.lciPrecursorBranchControllingInfo.TextSize = New System.Drawing.Size(159, 13)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(530, 0)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(94, 139)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgHeatingCoolingValves
        '
        Me.lcgHeatingCoolingValves.ExpandButtonVisible = True
        Me.lcgHeatingCoolingValves.Expanded = False
        Me.lcgHeatingCoolingValves.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciHeatingValve, Me.lciCoolingValve, Me.lciCombiValve, Me.lciWay6Valve, Me.lciHeatingValveInfo, Me.lciCoolingValveInfo, Me.lciCombiValveInfo, Me.lciWay6ValveInfo, Me.EmptySpaceItem3})
        Me.lcgHeatingCoolingValves.Location = New System.Drawing.Point(0, 27)
        Me.lcgHeatingCoolingValves.Name = "lcgHeatingCoolingValves"
        Me.lcgHeatingCoolingValves.Size = New System.Drawing.Size(648, 27)
        '
        'lciHeatingValve
        '
        Me.lciHeatingValve.Control = Me.chkHeatingValve
        Me.lciHeatingValve.CustomizationFormText = "lciHeatingValve"
        Me.lciHeatingValve.Location = New System.Drawing.Point(0, 0)
        Me.lciHeatingValve.Name = "lciHeatingValve"
        Me.lciHeatingValve.Size = New System.Drawing.Size(343, 23)
        Me.lciHeatingValve.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciCoolingValve
        '
        Me.lciCoolingValve.Control = Me.chkCoolingValve
        Me.lciCoolingValve.CustomizationFormText = "lciCoolingValve"
        Me.lciCoolingValve.Location = New System.Drawing.Point(0, 23)
        Me.lciCoolingValve.Name = "lciCoolingValve"
        Me.lciCoolingValve.Size = New System.Drawing.Size(343, 23)
        Me.lciCoolingValve.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciCombiValve
        '
        Me.lciCombiValve.Control = Me.chkCombiValve
        Me.lciCombiValve.CustomizationFormText = "lciCombiValve"
        Me.lciCombiValve.Location = New System.Drawing.Point(0, 46)
        Me.lciCombiValve.Name = "lciCombiValve"
        Me.lciCombiValve.Size = New System.Drawing.Size(343, 23)
        Me.lciCombiValve.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciWay6Valve
        '
        Me.lciWay6Valve.Control = Me.chkWay6Valve
        Me.lciWay6Valve.CustomizationFormText = "lciWay6Valve"
        Me.lciWay6Valve.Location = New System.Drawing.Point(0, 69)
        Me.lciWay6Valve.Name = "lciWay6Valve"
        Me.lciWay6Valve.Size = New System.Drawing.Size(343, 27)
        Me.lciWay6Valve.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciHeatingValveInfo
        '
        Me.lciHeatingValveInfo.Control = Me.pieHeatingValve
        Me.lciHeatingValveInfo.CustomizationFormText = "lciHeatingValveInfo"
        Me.lciHeatingValveInfo.Location = New System.Drawing.Point(343, 0)
        Me.lciHeatingValveInfo.Name = "lciHeatingValveInfo"
        Me.lciHeatingValveInfo.Size = New System.Drawing.Size(186, 24)
        Me.lciHeatingValveInfo.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciCoolingValveInfo
        '
        Me.lciCoolingValveInfo.Control = Me.pieCoolingValve
        Me.lciCoolingValveInfo.CustomizationFormText = "lciCoolingValveInfo"
        Me.lciCoolingValveInfo.Location = New System.Drawing.Point(343, 24)
        Me.lciCoolingValveInfo.Name = "lciCoolingValveInfo"
        Me.lciCoolingValveInfo.Size = New System.Drawing.Size(186, 24)
        Me.lciCoolingValveInfo.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciCombiValveInfo
        '
        Me.lciCombiValveInfo.Control = Me.pieCombiValve
        Me.lciCombiValveInfo.CustomizationFormText = "lciCombiValveInfo"
        Me.lciCombiValveInfo.Location = New System.Drawing.Point(343, 48)
        Me.lciCombiValveInfo.Name = "lciCombiValveInfo"
        Me.lciCombiValveInfo.Size = New System.Drawing.Size(186, 24)
        Me.lciCombiValveInfo.TextSize = New System.Drawing.Size(159, 13)
        '
        'lciWay6ValveInfo
        '
        Me.lciWay6ValveInfo.Control = Me.pieWay6Valve
        Me.lciWay6ValveInfo.CustomizationFormText = "lciWay6ValveInfo"
        Me.lciWay6ValveInfo.Location = New System.Drawing.Point(343, 72)
        Me.lciWay6ValveInfo.Name = "lciWay6ValveInfo"
        Me.lciWay6ValveInfo.Size = New System.Drawing.Size(186, 24)
        Me.lciWay6ValveInfo.TextSize = New System.Drawing.Size(159, 13)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(529, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(95, 96)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgProductResultListView
        '
        Me.lcgProductResultListView.CustomizationFormText = "lciProductResultListView"
        Me.lcgProductResultListView.ExpandButtonVisible = True
        Me.lcgProductResultListView.ExpandOnDoubleClick = True
        Me.lcgProductResultListView.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciProductResultListView, Me.LayoutControlItem5, Me.lciVolumeFlowMax, Me.EmptySpaceItem1})
        Me.lcgProductResultListView.Location = New System.Drawing.Point(0, 501)
        Me.lcgProductResultListView.Name = "lcgProductResultListView"
        Me.lcgProductResultListView.ShowTabPageCloseButton = True
        Me.lcgProductResultListView.Size = New System.Drawing.Size(648, 516)
        Me.lcgProductResultListView.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lciProductResultListView
        '
        Me.lciProductResultListView.Control = Me.ProductResultListView
        Me.lciProductResultListView.Location = New System.Drawing.Point(0, 28)
        Me.lciProductResultListView.Name = "lciProductResultListView"
        Me.lciProductResultListView.Size = New System.Drawing.Size(624, 446)
        Me.lciProductResultListView.TextSize = New System.Drawing.Size(0, 0)
        Me.lciProductResultListView.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.icVolumeFlowMin
        Me.LayoutControlItem5.CustomizationFormText = "lciVolumeFlowMin"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(215, 28)
        Me.LayoutControlItem5.Text = "lciVolumeFlowMin"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'lciVolumeFlowMax
        '
        Me.lciVolumeFlowMax.Control = Me.icVolumeFlowMax
        Me.lciVolumeFlowMax.Location = New System.Drawing.Point(215, 0)
        Me.lciVolumeFlowMax.Name = "lciVolumeFlowMax"
        Me.lciVolumeFlowMax.Size = New System.Drawing.Size(254, 28)
        Me.lciVolumeFlowMax.TextSize = New System.Drawing.Size(0, 0)
        Me.lciVolumeFlowMax.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(469, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(155, 28)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(0, 486)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(648, 15)
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgZonesAreas})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(957, 1103)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'lcgZonesAreas
        '
        Me.lcgZonesAreas.CustomizationFormText = "lcgZonesAreas"
        Me.lcgZonesAreas.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciTreeListAerasZones, Me.LayoutControlItem2, Me.SplitterItem1})
        Me.lcgZonesAreas.Location = New System.Drawing.Point(0, 0)
        Me.lcgZonesAreas.Name = "lcgZonesAreas"
        Me.lcgZonesAreas.Size = New System.Drawing.Size(937, 1083)
        '
        'lciTreeListAerasZones
        '
        Me.lciTreeListAerasZones.Control = Me.trlAerasZones
        Me.lciTreeListAerasZones.CustomizationFormText = "LayoutControlItem1"
        Me.lciTreeListAerasZones.Location = New System.Drawing.Point(0, 0)
        Me.lciTreeListAerasZones.Name = "lciTreeListAerasZones"
        Me.lciTreeListAerasZones.Size = New System.Drawing.Size(236, 1041)
        Me.lciTreeListAerasZones.TextSize = New System.Drawing.Size(0, 0)
        Me.lciTreeListAerasZones.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.XtraScrollableControl1
        Me.LayoutControlItem2.Location = New System.Drawing.Point(241, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(672, 1041)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'SplitterItem1
        '
        Me.SplitterItem1.AllowHotTrack = True
        Me.SplitterItem1.Location = New System.Drawing.Point(236, 0)
        Me.SplitterItem1.Name = "SplitterItem1"
        Me.SplitterItem1.Size = New System.Drawing.Size(5, 1041)
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.MaxItemId = 0
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Size = New System.Drawing.Size(957, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 1103)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Size = New System.Drawing.Size(957, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 1103)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(957, 0)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 1103)
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(107, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(162, 96)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'ZonesAreasPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.LayoutControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ZonesAreasPanel"
        Me.Size = New System.Drawing.Size(957, 1103)
        CType(Me.trlAerasZones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        Me.XtraScrollableControl1.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.lueConnectionAHU.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SupplyAir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SupplyAir.ResumeLayout(False)
        Me.tbcSupplyAir.ResumeLayout(False)
        Me.tbcSupplyAir.PerformLayout()
        Me.tbcExhaustAir.ResumeLayout(False)
        CType(Me.chkXAIRZMOCOVER.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCommonExtractAirController.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCentralWaterTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCentralOutdoorAirTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPrecursorBranchControlling.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkXAIRPCASE230V.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkXAIRPCASEC.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHeatingValve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCoolingValve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCombiValve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWay6Valve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieHeatingValve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieCoolingValve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieCombiValve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieWay6Valve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piePrecursorBranchControlling.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciConnectionAHU3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCopyToOtherZones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgZoneCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgVolumeFlowGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSensors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgOperatingUnits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciXAirPCase230V, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciZoneModuleCover, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCommonExtractAirController, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciPrecursorBranchControlling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCentralOutdoorAirTempSensor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCentralWaterTempSensor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciXAirPCaseC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciPrecursorBranchControllingInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgHeatingCoolingValves, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciHeatingValve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCoolingValve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCombiValve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWay6Valve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciHeatingValveInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCoolingValveInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCombiValveInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWay6ValveInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgProductResultListView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciProductResultListView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeFlowMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgZonesAreas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTreeListAerasZones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
