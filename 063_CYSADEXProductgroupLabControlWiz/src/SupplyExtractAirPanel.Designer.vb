Partial Class SupplyExtractAirPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.txtExtItem = New DevExpress.XtraEditors.TextEdit()
        Me.lueExtItemSelection = New DevExpress.XtraEditors.LookUpEdit()
        Me.inpAirSupplyExtractPartVRed = New CYSADEX.Core.Forms.InputControl()
        Me.inpAirSupplyExtractPartVInc = New CYSADEX.Core.Forms.InputControl()
        Me.chkVRed = New DevExpress.XtraEditors.CheckEdit()
        Me.chkVInc = New DevExpress.XtraEditors.CheckEdit()
        Me.pedInfoExternalExtractSupply = New DevExpress.XtraEditors.PictureEdit()
        Me.ttcMainController = New DevExpress.Utils.ToolTipController(Me.components)
        Me.inpAirSupplyExtractPart = New CYSADEX.Core.Forms.InputControl()
        Me.lueControlComponents = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueAdditionalFunctions = New CYSADEX.Core.Forms.AutoSizeGridLookupEdit()
        Me.gridViewAdditionalFunctions = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colAdditionalFunctionDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAdditionalFunctionLongDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.scpVolumeflowOverview = New CYSADEX.Core.Forms.Controls.ContentPanels.SemiCollapsablePanel()
        Me.lcVolumeflowOverview = New DevExpress.XtraLayout.LayoutControl()
        Me.pedInfoDiversityFactor = New DevExpress.XtraEditors.PictureEdit()
        Me.inpDiversityFactor = New CYSADEX.Core.Forms.InputControl()
        Me.gridVolumeflowOverview = New DevExpress.XtraGrid.GridControl()
        Me.gridViewVolumeflowOverview = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVMin = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVMax = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVStandby = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVEmerge = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.lcgVolumeflowOverview = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciVolumeflowOverviewData = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiDiversityFactor = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciDiversityFactor = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciInfoDiversityFactor = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lueFumeCupboards = New CYSADEX.Core.Forms.AutoSizeGridLookupEdit()
        Me.gridViewFumeCupboards = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colStateImage = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.repPicFumeCupbards = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.colName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAirSupplyExtractType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAirSupplyExtractPart = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.lueConnectionType = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueVolumeflowType = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueControllerTypes = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueSupplyExtractAirTypes = New DevExpress.XtraEditors.LookUpEdit()
        Me.inpPaValue = New CYSADEX.Core.Forms.InputControl()
        Me.lueDeviceFunctions = New CYSADEX.Core.Forms.AutoSizeGridLookupEdit()
        Me.gridViewDeviceFunctions = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colDeviceFunctionDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeviceFunctionLongDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cmdRoomBalance = New DevExpress.XtraEditors.SimpleButton()
        Me.inpQuantity = New CYSADEX.Core.Forms.InputControl()
        Me.inpVolumeflow3 = New CYSADEX.Core.Forms.InputControl()
        Me.inpVolumeflow2 = New CYSADEX.Core.Forms.InputControl()
        Me.inpVolumeflow1 = New CYSADEX.Core.Forms.InputControl()
        Me.inpVolumeflowEmerge = New CYSADEX.Core.Forms.InputControl()
        Me.pedInfoCompleteShutOff = New DevExpress.XtraEditors.PictureEdit()
        Me.inpVolumeflowStandby = New CYSADEX.Core.Forms.InputControl()
        Me.txeCustomerName = New DevExpress.XtraEditors.TextEdit()
        Me.txeName = New DevExpress.XtraEditors.TextEdit()
        Me.cmdCopyFumeCupboard = New DevExpress.XtraEditors.SimpleButton()
        Me.chkDiversityControl = New DevExpress.XtraEditors.CheckEdit()
        Me.chkCompleteShutOff = New DevExpress.XtraEditors.CheckEdit()
        Me.cmdDeleteFumeCupboard = New DevExpress.XtraEditors.SimpleButton()
        Me.grpVolumeflowControllers = New DevExpress.XtraEditors.GroupControl()
        Me.lcProductDialog = New DevExpress.XtraLayout.LayoutControl()
        Me.sccVolumeflowControllersSplit = New DevExpress.XtraEditors.SplitContainerControl()
        Me.lcVolumeflowControllerLeft = New DevExpress.XtraLayout.LayoutControl()
        Me.gridVolumeflowControllers = New DevExpress.XtraGrid.GridControl()
        Me.gridViewVolumeflowControllers = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colSeries = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDimension = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeflowMin = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeFlowMax = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeFlowMinMin = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeFlowMaxMin = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeFlowMinMax = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeFlowMaxMax = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colGeneratedNoise = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colRadiatedNoise = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPrice = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.txeOrdercode = New DevExpress.XtraEditors.TextEdit()
        Me.lcgVolumeflowControllersLeft = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciVolumeflowControllersGrid = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciOrdercode = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcVolumeflowControllerRight = New DevExpress.XtraLayout.LayoutControl()
        Me.mevSelectedProdukt = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.lcgVolumeflowControllersRight = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciSelectedProdukt = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgVolumeflowControllersPanel = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciVolumeflowControllersSplit = New DevExpress.XtraLayout.LayoutControlItem()
        Me.cmdNewFumeCupboard = New DevExpress.XtraEditors.SimpleButton()
        Me.lueControlPanels = New CYSADEX.Core.Forms.AutoSizeGridLookupEdit()
        Me.gridViewControlPanels = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colControlPanelDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colImage = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.repPicControlPanels = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.lueControlPanelAdapter = New CYSADEX.Core.Forms.AutoSizeGridLookupEdit()
        Me.gridViewControlPanelAdapter = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colControlPanelAdapterDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colImageAdapter = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.repPicControlPanelAdapter = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.lcgFumeCupboardPanel = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciVolumeflowControllers = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grpFumeCupboardName = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCustomerName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExternalExtractSupplyInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grpFumeCupboardData = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgFumeCupboardDataFilterLeft = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciCompleteShutOff = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDiversityControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciQuantity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSupplyExtractAirTypes = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControllerTypes = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciVolumeflowType = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciConnectionType = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAirSupplyExtractPart = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciVRed = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciVinc = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAirSupplyExtractPartVInc = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAirSupplyExtractPartVRed = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCompleteShutOffInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgFumeCupboardDataFilterMiddle = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciDeviceFunctions = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControlPanels = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciPaValue = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAdditionalFunctions = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControlComponent = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControlPanelAdapter = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExtItemSelection = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExtItemText = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgFumeCupboardDataFilterRight = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciVolumeflowStandby = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciVolumeflowEmerge = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciVolumeflow1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciVolumeflow2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciVolumeflow3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grpFumeCupboardSelection = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciNewFumeCupboard = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDeleteFumeCupboard = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCopyFumeCupboard = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiButtonSpacer = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciRoomBalance = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciFumeCupboards = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciVolumeflowOverview = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiVolumeflowControllers = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.ttcFumeCupboardTips = New DevExpress.Utils.ToolTipController(Me.components)
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.txtExtItem.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueExtItemSelection.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkVRed.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkVInc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pedInfoExternalExtractSupply.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueControlComponents.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueAdditionalFunctions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewAdditionalFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scpVolumeflowOverview.ContentArea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scpVolumeflowOverview.ContentArea.SuspendLayout()
        CType(Me.lcVolumeflowOverview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcVolumeflowOverview.SuspendLayout()
        CType(Me.pedInfoDiversityFactor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridVolumeflowOverview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewVolumeflowOverview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgVolumeflowOverview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflowOverviewData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiDiversityFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDiversityFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciInfoDiversityFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueFumeCupboards.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewFumeCupboards, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repPicFumeCupbards, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueConnectionType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueVolumeflowType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueControllerTypes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueSupplyExtractAirTypes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueDeviceFunctions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewDeviceFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pedInfoCompleteShutOff.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCustomerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDiversityControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCompleteShutOff.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpVolumeflowControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpVolumeflowControllers.SuspendLayout()
        CType(Me.lcProductDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcProductDialog.SuspendLayout()
        CType(Me.sccVolumeflowControllersSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sccVolumeflowControllersSplit.SuspendLayout()
        CType(Me.lcVolumeflowControllerLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcVolumeflowControllerLeft.SuspendLayout()
        CType(Me.gridVolumeflowControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewVolumeflowControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeOrdercode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgVolumeflowControllersLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflowControllersGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOrdercode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcVolumeflowControllerRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcVolumeflowControllerRight.SuspendLayout()
        CType(Me.lcgVolumeflowControllersRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSelectedProdukt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgVolumeflowControllersPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflowControllersSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueControlPanels.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewControlPanels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repPicControlPanels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueControlPanelAdapter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewControlPanelAdapter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repPicControlPanelAdapter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgFumeCupboardPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflowControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpFumeCupboardName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCustomerName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExternalExtractSupplyInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpFumeCupboardData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgFumeCupboardDataFilterLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCompleteShutOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDiversityControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSupplyExtractAirTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflowType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciConnectionType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAirSupplyExtractPart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVinc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAirSupplyExtractPartVInc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAirSupplyExtractPartVRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCompleteShutOffInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgFumeCupboardDataFilterMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDeviceFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControlPanels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciPaValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdditionalFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControlComponent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControlPanelAdapter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExtItemSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExtItemText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgFumeCupboardDataFilterRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflowStandby, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflowEmerge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflow1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflow2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflow3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpFumeCupboardSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciNewFumeCupboard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDeleteFumeCupboard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCopyFumeCupboard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiButtonSpacer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRoomBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFumeCupboards, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeflowOverview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiVolumeflowControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcMain
        '
        Me.lcMain.AllowCustomization = False
        Me.lcMain.Controls.Add(Me.txtExtItem)
        Me.lcMain.Controls.Add(Me.lueExtItemSelection)
        Me.lcMain.Controls.Add(Me.inpAirSupplyExtractPartVRed)
        Me.lcMain.Controls.Add(Me.inpAirSupplyExtractPartVInc)
        Me.lcMain.Controls.Add(Me.chkVRed)
        Me.lcMain.Controls.Add(Me.chkVInc)
        Me.lcMain.Controls.Add(Me.pedInfoExternalExtractSupply)
        Me.lcMain.Controls.Add(Me.inpAirSupplyExtractPart)
        Me.lcMain.Controls.Add(Me.lueControlComponents)
        Me.lcMain.Controls.Add(Me.lueAdditionalFunctions)
        Me.lcMain.Controls.Add(Me.scpVolumeflowOverview)
        Me.lcMain.Controls.Add(Me.lueFumeCupboards)
        Me.lcMain.Controls.Add(Me.lueConnectionType)
        Me.lcMain.Controls.Add(Me.lueVolumeflowType)
        Me.lcMain.Controls.Add(Me.lueControllerTypes)
        Me.lcMain.Controls.Add(Me.lueSupplyExtractAirTypes)
        Me.lcMain.Controls.Add(Me.inpPaValue)
        Me.lcMain.Controls.Add(Me.lueDeviceFunctions)
        Me.lcMain.Controls.Add(Me.cmdRoomBalance)
        Me.lcMain.Controls.Add(Me.inpQuantity)
        Me.lcMain.Controls.Add(Me.inpVolumeflow3)
        Me.lcMain.Controls.Add(Me.inpVolumeflow2)
        Me.lcMain.Controls.Add(Me.inpVolumeflow1)
        Me.lcMain.Controls.Add(Me.inpVolumeflowEmerge)
        Me.lcMain.Controls.Add(Me.pedInfoCompleteShutOff)
        Me.lcMain.Controls.Add(Me.inpVolumeflowStandby)
        Me.lcMain.Controls.Add(Me.txeCustomerName)
        Me.lcMain.Controls.Add(Me.txeName)
        Me.lcMain.Controls.Add(Me.cmdCopyFumeCupboard)
        Me.lcMain.Controls.Add(Me.chkDiversityControl)
        Me.lcMain.Controls.Add(Me.chkCompleteShutOff)
        Me.lcMain.Controls.Add(Me.cmdDeleteFumeCupboard)
        Me.lcMain.Controls.Add(Me.grpVolumeflowControllers)
        Me.lcMain.Controls.Add(Me.cmdNewFumeCupboard)
        Me.lcMain.Controls.Add(Me.lueControlPanels)
        Me.lcMain.Controls.Add(Me.lueControlPanelAdapter)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(264, 412, 587, 494)
        Me.lcMain.Root = Me.lcgFumeCupboardPanel
        Me.lcMain.Size = New System.Drawing.Size(1652, 961)
        Me.lcMain.TabIndex = 0
        Me.lcMain.Text = "LayoutControl1"
        '
        'txtExtItem
        '
        Me.txtExtItem.Location = New System.Drawing.Point(484, 489)
        Me.txtExtItem.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtExtItem.Name = "txtExtItem"
        Me.txtExtItem.Size = New System.Drawing.Size(522, 22)
        Me.txtExtItem.StyleController = Me.lcMain
        Me.txtExtItem.TabIndex = 52
        '
        'lueExtItemSelection
        '
        Me.lueExtItemSelection.Location = New System.Drawing.Point(484, 463)
        Me.lueExtItemSelection.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueExtItemSelection.Name = "lueExtItemSelection"
        Me.lueExtItemSelection.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueExtItemSelection.Properties.ShowFooter = False
        Me.lueExtItemSelection.Size = New System.Drawing.Size(522, 22)
        Me.lueExtItemSelection.StyleController = Me.lcMain
        Me.lueExtItemSelection.TabIndex = 51
        '
        'inpAirSupplyExtractPartVRed
        '
        Me.inpAirSupplyExtractPartVRed.CommentID = ""
        Me.inpAirSupplyExtractPartVRed.CommentImage = Nothing
        Me.inpAirSupplyExtractPartVRed.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpAirSupplyExtractPartVRed.CustomDecimalPrecision = 0
        Me.inpAirSupplyExtractPartVRed.ExtendedRangeMax = Nothing
        Me.inpAirSupplyExtractPartVRed.ExtendedRangeMin = Nothing
        Me.inpAirSupplyExtractPartVRed.InputWidth = 58.0!
        Me.inpAirSupplyExtractPartVRed.LabelID = ""
        Me.inpAirSupplyExtractPartVRed.LabelIsVisible = False
        Me.inpAirSupplyExtractPartVRed.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpAirSupplyExtractPartVRed.LabelWidth = 0.0!
        Me.inpAirSupplyExtractPartVRed.Location = New System.Drawing.Point(197, 467)
        Me.inpAirSupplyExtractPartVRed.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.inpAirSupplyExtractPartVRed.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.inpAirSupplyExtractPartVRed.MaxValue = 100.0R
        Me.inpAirSupplyExtractPartVRed.MinimumSize = New System.Drawing.Size(0, 30)
        Me.inpAirSupplyExtractPartVRed.MinValue = 0.0R
        Me.inpAirSupplyExtractPartVRed.Name = "inpAirSupplyExtractPartVRed"
        Me.inpAirSupplyExtractPartVRed.RangeWidth = 82.0!
        Me.inpAirSupplyExtractPartVRed.Size = New System.Drawing.Size(158, 30)
        Me.inpAirSupplyExtractPartVRed.SpezChar = ""
        Me.inpAirSupplyExtractPartVRed.StandardValues = Nothing
        Me.inpAirSupplyExtractPartVRed.StandardValuesExclusive = False
        Me.inpAirSupplyExtractPartVRed.TabIndex = 32
        Me.inpAirSupplyExtractPartVRed.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpAirSupplyExtractPartVRed.Tooltip = ""
        Me.inpAirSupplyExtractPartVRed.Unit = Tools.Interchange.clsUnits.eUnit.NumberInput
        Me.inpAirSupplyExtractPartVRed.UnitWidth = 35.0!
        '
        'inpAirSupplyExtractPartVInc
        '
        Me.inpAirSupplyExtractPartVInc.CommentID = ""
        Me.inpAirSupplyExtractPartVInc.CommentImage = Nothing
        Me.inpAirSupplyExtractPartVInc.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpAirSupplyExtractPartVInc.CustomDecimalPrecision = 0
        Me.inpAirSupplyExtractPartVInc.ExtendedRangeMax = Nothing
        Me.inpAirSupplyExtractPartVInc.ExtendedRangeMin = Nothing
        Me.inpAirSupplyExtractPartVInc.InputWidth = 58.0!
        Me.inpAirSupplyExtractPartVInc.LabelID = ""
        Me.inpAirSupplyExtractPartVInc.LabelIsVisible = False
        Me.inpAirSupplyExtractPartVInc.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpAirSupplyExtractPartVInc.LabelWidth = 0.0!
        Me.inpAirSupplyExtractPartVInc.Location = New System.Drawing.Point(197, 501)
        Me.inpAirSupplyExtractPartVInc.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.inpAirSupplyExtractPartVInc.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.inpAirSupplyExtractPartVInc.MaxValue = 100.0R
        Me.inpAirSupplyExtractPartVInc.MinimumSize = New System.Drawing.Size(0, 30)
        Me.inpAirSupplyExtractPartVInc.MinValue = 0.0R
        Me.inpAirSupplyExtractPartVInc.Name = "inpAirSupplyExtractPartVInc"
        Me.inpAirSupplyExtractPartVInc.RangeWidth = 82.0!
        Me.inpAirSupplyExtractPartVInc.Size = New System.Drawing.Size(158, 30)
        Me.inpAirSupplyExtractPartVInc.SpezChar = ""
        Me.inpAirSupplyExtractPartVInc.StandardValues = Nothing
        Me.inpAirSupplyExtractPartVInc.StandardValuesExclusive = False
        Me.inpAirSupplyExtractPartVInc.TabIndex = 31
        Me.inpAirSupplyExtractPartVInc.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpAirSupplyExtractPartVInc.Tooltip = ""
        Me.inpAirSupplyExtractPartVInc.Unit = Tools.Interchange.clsUnits.eUnit.NumberInput
        Me.inpAirSupplyExtractPartVInc.UnitWidth = 35.0!
        '
        'chkVRed
        '
        Me.chkVRed.Location = New System.Drawing.Point(30, 633)
        Me.chkVRed.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkVRed.Name = "chkVRed"
        Me.chkVRed.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkVRed.Properties.Caption = ""
        Me.chkVRed.Size = New System.Drawing.Size(325, 24)
        Me.chkVRed.StyleController = Me.lcMain
        Me.chkVRed.TabIndex = 17
        '
        'chkVInc
        '
        Me.chkVInc.Location = New System.Drawing.Point(30, 605)
        Me.chkVInc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkVInc.Name = "chkVInc"
        Me.chkVInc.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkVInc.Properties.Caption = ""
        Me.chkVInc.Size = New System.Drawing.Size(325, 24)
        Me.chkVInc.StyleController = Me.lcMain
        Me.chkVInc.TabIndex = 18
        '
        'pedInfoExternalExtractSupply
        '
        Me.pedInfoExternalExtractSupply.EditValue = My.Resources.Resources.info
        Me.pedInfoExternalExtractSupply.Location = New System.Drawing.Point(753, 200)
        Me.pedInfoExternalExtractSupply.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoExternalExtractSupply.Name = "pedInfoExternalExtractSupply"
        Me.pedInfoExternalExtractSupply.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoExternalExtractSupply.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoExternalExtractSupply.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoExternalExtractSupply.Properties.PictureAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.pedInfoExternalExtractSupply.Size = New System.Drawing.Size(77, 26)
        Me.pedInfoExternalExtractSupply.StyleController = Me.lcMain
        Me.pedInfoExternalExtractSupply.TabIndex = 7
        Me.pedInfoExternalExtractSupply.ToolTipController = Me.ttcMainController
        '
        'ttcMainController
        '
        Me.ttcMainController.AutoPopDelay = 3600000
        '
        'inpAirSupplyExtractPart
        '
        Me.inpAirSupplyExtractPart.CommentID = ""
        Me.inpAirSupplyExtractPart.CommentImage = Nothing
        Me.inpAirSupplyExtractPart.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpAirSupplyExtractPart.CustomDecimalPrecision = 0
        Me.inpAirSupplyExtractPart.ExtendedRangeMax = Nothing
        Me.inpAirSupplyExtractPart.ExtendedRangeMin = Nothing
        Me.inpAirSupplyExtractPart.InputWidth = 58.0!
        Me.inpAirSupplyExtractPart.LabelID = ""
        Me.inpAirSupplyExtractPart.LabelIsVisible = False
        Me.inpAirSupplyExtractPart.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpAirSupplyExtractPart.LabelWidth = 0.0!
        Me.inpAirSupplyExtractPart.Location = New System.Drawing.Point(197, 437)
        Me.inpAirSupplyExtractPart.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.inpAirSupplyExtractPart.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.inpAirSupplyExtractPart.MaxValue = 100.0R
        Me.inpAirSupplyExtractPart.MinimumSize = New System.Drawing.Size(0, 30)
        Me.inpAirSupplyExtractPart.MinValue = 0.0R
        Me.inpAirSupplyExtractPart.Name = "inpAirSupplyExtractPart"
        Me.inpAirSupplyExtractPart.RangeWidth = 82.0!
        Me.inpAirSupplyExtractPart.Size = New System.Drawing.Size(158, 30)
        Me.inpAirSupplyExtractPart.SpezChar = ""
        Me.inpAirSupplyExtractPart.StandardValues = Nothing
        Me.inpAirSupplyExtractPart.StandardValuesExclusive = False
        Me.inpAirSupplyExtractPart.TabIndex = 14
        Me.inpAirSupplyExtractPart.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpAirSupplyExtractPart.Tooltip = ""
        Me.inpAirSupplyExtractPart.Unit = Tools.Interchange.clsUnits.eUnit.NumberInput
        Me.inpAirSupplyExtractPart.UnitWidth = 35.0!
        '
        'lueControlComponents
        '
        Me.lueControlComponents.Location = New System.Drawing.Point(516, 287)
        Me.lueControlComponents.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueControlComponents.Name = "lueControlComponents"
        Me.lueControlComponents.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueControlComponents.Properties.ShowFooter = False
        Me.lueControlComponents.Size = New System.Drawing.Size(490, 22)
        Me.lueControlComponents.StyleController = Me.lcMain
        Me.lueControlComponents.TabIndex = 50
        '
        'lueAdditionalFunctions
        '
        Me.lueAdditionalFunctions.Location = New System.Drawing.Point(516, 347)
        Me.lueAdditionalFunctions.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueAdditionalFunctions.Name = "lueAdditionalFunctions"
        Me.lueAdditionalFunctions.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueAdditionalFunctions.Properties.PopupFormMinSize = New System.Drawing.Size(467, 0)
        Me.lueAdditionalFunctions.Properties.PopupView = Me.gridViewAdditionalFunctions
        Me.lueAdditionalFunctions.Properties.ShowFooter = False
        Me.lueAdditionalFunctions.Size = New System.Drawing.Size(490, 22)
        Me.lueAdditionalFunctions.StyleController = Me.lcMain
        Me.lueAdditionalFunctions.TabIndex = 49
        '
        'gridViewAdditionalFunctions
        '
        Me.gridViewAdditionalFunctions.ActiveFilterEnabled = False
        Me.gridViewAdditionalFunctions.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colAdditionalFunctionDescription, Me.colAdditionalFunctionLongDescription})
        Me.gridViewAdditionalFunctions.DetailHeight = 431
        Me.gridViewAdditionalFunctions.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gridViewAdditionalFunctions.Name = "gridViewAdditionalFunctions"
        Me.gridViewAdditionalFunctions.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewAdditionalFunctions.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewAdditionalFunctions.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewAdditionalFunctions.OptionsBehavior.Editable = False
        Me.gridViewAdditionalFunctions.OptionsBehavior.[ReadOnly] = True
        Me.gridViewAdditionalFunctions.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewAdditionalFunctions.OptionsCustomization.AllowColumnResizing = False
        Me.gridViewAdditionalFunctions.OptionsCustomization.AllowFilter = False
        Me.gridViewAdditionalFunctions.OptionsCustomization.AllowGroup = False
        Me.gridViewAdditionalFunctions.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridViewAdditionalFunctions.OptionsCustomization.AllowSort = False
        Me.gridViewAdditionalFunctions.OptionsDetail.AllowZoomDetail = False
        Me.gridViewAdditionalFunctions.OptionsDetail.ShowDetailTabs = False
        Me.gridViewAdditionalFunctions.OptionsDetail.SmartDetailExpand = False
        Me.gridViewAdditionalFunctions.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gridViewAdditionalFunctions.OptionsFilter.AllowFilterEditor = False
        Me.gridViewAdditionalFunctions.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gridViewAdditionalFunctions.OptionsFilter.AllowMRUFilterList = False
        Me.gridViewAdditionalFunctions.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gridViewAdditionalFunctions.OptionsFilter.ColumnFilterPopupRowCount = 10
        Me.gridViewAdditionalFunctions.OptionsFilter.MRUFilterListCount = 5
        Me.gridViewAdditionalFunctions.OptionsFind.AllowFindPanel = False
        Me.gridViewAdditionalFunctions.OptionsFind.ShowCloseButton = False
        Me.gridViewAdditionalFunctions.OptionsHint.ShowColumnHeaderHints = False
        Me.gridViewAdditionalFunctions.OptionsHint.ShowFooterHints = False
        Me.gridViewAdditionalFunctions.OptionsMenu.EnableColumnMenu = False
        Me.gridViewAdditionalFunctions.OptionsMenu.EnableFooterMenu = False
        Me.gridViewAdditionalFunctions.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridViewAdditionalFunctions.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewAdditionalFunctions.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gridViewAdditionalFunctions.OptionsMenu.ShowDateTimeGroupIntervalItems = False
        Me.gridViewAdditionalFunctions.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.gridViewAdditionalFunctions.OptionsMenu.ShowSplitItem = False
        Me.gridViewAdditionalFunctions.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewAdditionalFunctions.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.Hidden
        Me.gridViewAdditionalFunctions.OptionsView.ShowColumnHeaders = False
        Me.gridViewAdditionalFunctions.OptionsView.ShowDetailButtons = False
        Me.gridViewAdditionalFunctions.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gridViewAdditionalFunctions.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gridViewAdditionalFunctions.OptionsView.ShowGroupPanel = False
        Me.gridViewAdditionalFunctions.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewAdditionalFunctions.OptionsView.ShowIndicator = False
        Me.gridViewAdditionalFunctions.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'colAdditionalFunctionDescription
        '
        Me.colAdditionalFunctionDescription.Caption = "Description"
        Me.colAdditionalFunctionDescription.FieldName = "Description"
        Me.colAdditionalFunctionDescription.MaxWidth = 70
        Me.colAdditionalFunctionDescription.MinWidth = 70
        Me.colAdditionalFunctionDescription.Name = "colAdditionalFunctionDescription"
        Me.colAdditionalFunctionDescription.OptionsColumn.AllowEdit = False
        Me.colAdditionalFunctionDescription.OptionsColumn.AllowFocus = False
        Me.colAdditionalFunctionDescription.OptionsColumn.FixedWidth = True
        Me.colAdditionalFunctionDescription.OptionsColumn.ReadOnly = True
        Me.colAdditionalFunctionDescription.Visible = True
        Me.colAdditionalFunctionDescription.VisibleIndex = 0
        Me.colAdditionalFunctionDescription.Width = 70
        '
        'colAdditionalFunctionLongDescription
        '
        Me.colAdditionalFunctionLongDescription.Caption = "LongDescription"
        Me.colAdditionalFunctionLongDescription.FieldName = "LongDescription"
        Me.colAdditionalFunctionLongDescription.MinWidth = 23
        Me.colAdditionalFunctionLongDescription.Name = "colAdditionalFunctionLongDescription"
        Me.colAdditionalFunctionLongDescription.OptionsColumn.AllowEdit = False
        Me.colAdditionalFunctionLongDescription.OptionsColumn.AllowFocus = False
        Me.colAdditionalFunctionLongDescription.OptionsColumn.ReadOnly = True
        Me.colAdditionalFunctionLongDescription.Visible = True
        Me.colAdditionalFunctionLongDescription.VisibleIndex = 1
        Me.colAdditionalFunctionLongDescription.Width = 87
        '
        'scpVolumeflowOverview
        '
        Me.scpVolumeflowOverview.CollapsedSize = New System.Drawing.Size(0, 64)
        '
        'scpVolumeflowOverview.ContentArea
        '
        Me.scpVolumeflowOverview.ContentArea.AlwaysScrollActiveControlIntoView = False
        Me.scpVolumeflowOverview.ContentArea.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.scpVolumeflowOverview.ContentArea.Controls.Add(Me.lcVolumeflowOverview)
        Me.scpVolumeflowOverview.ContentArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scpVolumeflowOverview.ContentArea.Location = New System.Drawing.Point(2, 28)
        Me.scpVolumeflowOverview.ContentArea.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.scpVolumeflowOverview.ContentArea.Name = "ContentArea"
        Me.scpVolumeflowOverview.ContentArea.Size = New System.Drawing.Size(1624, 34)
        Me.scpVolumeflowOverview.ContentArea.TabIndex = 1
        Me.scpVolumeflowOverview.Expanded = False
        Me.scpVolumeflowOverview.ExpandedSize = New System.Drawing.Size(0, 259)
        Me.scpVolumeflowOverview.Location = New System.Drawing.Point(12, 12)
        Me.scpVolumeflowOverview.Margin = New System.Windows.Forms.Padding(5)
        Me.scpVolumeflowOverview.MaximumSize = New System.Drawing.Size(0, 64)
        Me.scpVolumeflowOverview.MinimumSize = New System.Drawing.Size(0, 64)
        Me.scpVolumeflowOverview.Name = "scpVolumeflowOverview"
        Me.scpVolumeflowOverview.Size = New System.Drawing.Size(1628, 64)
        Me.scpVolumeflowOverview.TabIndex = 0
        '
        'lcVolumeflowOverview
        '
        Me.lcVolumeflowOverview.AllowCustomization = False
        Me.lcVolumeflowOverview.Controls.Add(Me.pedInfoDiversityFactor)
        Me.lcVolumeflowOverview.Controls.Add(Me.inpDiversityFactor)
        Me.lcVolumeflowOverview.Controls.Add(Me.gridVolumeflowOverview)
        Me.lcVolumeflowOverview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcVolumeflowOverview.Location = New System.Drawing.Point(0, 0)
        Me.lcVolumeflowOverview.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lcVolumeflowOverview.Name = "lcVolumeflowOverview"
        Me.lcVolumeflowOverview.Root = Me.lcgVolumeflowOverview
        Me.lcVolumeflowOverview.Size = New System.Drawing.Size(1624, 34)
        Me.lcVolumeflowOverview.TabIndex = 0
        Me.lcVolumeflowOverview.Text = "LayoutControl1"
        '
        'pedInfoDiversityFactor
        '
        Me.pedInfoDiversityFactor.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.pedInfoDiversityFactor.EditValue = My.Resources.Resources.info
        Me.pedInfoDiversityFactor.Location = New System.Drawing.Point(732, 51)
        Me.pedInfoDiversityFactor.Name = "pedInfoDiversityFactor"
        Me.pedInfoDiversityFactor.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoDiversityFactor.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoDiversityFactor.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoDiversityFactor.Properties.PictureAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.pedInfoDiversityFactor.Size = New System.Drawing.Size(17, 26)
        Me.pedInfoDiversityFactor.StyleController = Me.lcVolumeflowOverview
        Me.pedInfoDiversityFactor.TabIndex = 2
        Me.pedInfoDiversityFactor.ToolTipController = Me.ttcMainController
        '
        'inpDiversityFactor
        '
        Me.inpDiversityFactor.CommentID = ""
        Me.inpDiversityFactor.CommentImage = Nothing
        Me.inpDiversityFactor.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDiversityFactor.CustomDecimalPrecision = 0
        Me.inpDiversityFactor.ExtendedRangeMax = Nothing
        Me.inpDiversityFactor.ExtendedRangeMin = Nothing
        Me.inpDiversityFactor.InputWidth = 61.0!
        Me.inpDiversityFactor.LabelID = ""
        Me.inpDiversityFactor.LabelIsVisible = False
        Me.inpDiversityFactor.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDiversityFactor.LabelWidth = 0.0!
        Me.inpDiversityFactor.Location = New System.Drawing.Point(117, 51)
        Me.inpDiversityFactor.Margin = New System.Windows.Forms.Padding(0)
        Me.inpDiversityFactor.MaximumSize = New System.Drawing.Size(7656, 24)
        Me.inpDiversityFactor.MaxValue = 100.0R
        Me.inpDiversityFactor.MinimumSize = New System.Drawing.Size(0, 20)
        Me.inpDiversityFactor.MinValue = 0.0R
        Me.inpDiversityFactor.Name = "inpDiversityFactor"
        Me.inpDiversityFactor.RangeWidth = 53.0!
        Me.inpDiversityFactor.Size = New System.Drawing.Size(611, 24)
        Me.inpDiversityFactor.SpezChar = ""
        Me.inpDiversityFactor.StandardValues = Nothing
        Me.inpDiversityFactor.StandardValuesExclusive = False
        Me.inpDiversityFactor.TabIndex = 1
        Me.inpDiversityFactor.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDiversityFactor.Tooltip = ""
        Me.inpDiversityFactor.Unit = Tools.Interchange.clsUnits.eUnit.NumberInput
        Me.inpDiversityFactor.UnitWidth = 16.0!
        '
        'gridVolumeflowOverview
        '
        Me.gridVolumeflowOverview.Location = New System.Drawing.Point(0, 0)
        Me.gridVolumeflowOverview.MainView = Me.gridViewVolumeflowOverview
        Me.gridVolumeflowOverview.Margin = New System.Windows.Forms.Padding(0)
        Me.gridVolumeflowOverview.Name = "gridVolumeflowOverview"
        Me.gridVolumeflowOverview.Size = New System.Drawing.Size(1603, 49)
        Me.gridVolumeflowOverview.TabIndex = 0
        Me.gridVolumeflowOverview.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewVolumeflowOverview})
        '
        'gridViewVolumeflowOverview
        '
        Me.gridViewVolumeflowOverview.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colDescription, Me.colVMin, Me.colVMax, Me.colVStandby, Me.colVEmerge})
        Me.gridViewVolumeflowOverview.GridControl = Me.gridVolumeflowOverview
        Me.gridViewVolumeflowOverview.Name = "gridViewVolumeflowOverview"
        Me.gridViewVolumeflowOverview.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewVolumeflowOverview.OptionsCustomization.AllowFilter = False
        Me.gridViewVolumeflowOverview.OptionsMenu.EnableColumnMenu = False
        Me.gridViewVolumeflowOverview.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewVolumeflowOverview.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gridViewVolumeflowOverview.OptionsView.ShowGroupPanel = False
        Me.gridViewVolumeflowOverview.OptionsView.ShowIndicator = False
        '
        'colDescription
        '
        Me.colDescription.Caption = "colDescription"
        Me.colDescription.FieldName = "Description"
        Me.colDescription.MinWidth = 15
        Me.colDescription.Name = "colDescription"
        Me.colDescription.OptionsColumn.AllowEdit = False
        Me.colDescription.OptionsColumn.AllowFocus = False
        Me.colDescription.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colDescription.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colDescription.Visible = True
        Me.colDescription.VisibleIndex = 0
        Me.colDescription.Width = 58
        '
        'colVMin
        '
        Me.colVMin.AppearanceCell.Options.UseTextOptions = True
        Me.colVMin.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVMin.Caption = "colVMin"
        Me.colVMin.FieldName = "VminUV"
        Me.colVMin.MinWidth = 15
        Me.colVMin.Name = "colVMin"
        Me.colVMin.OptionsColumn.AllowEdit = False
        Me.colVMin.OptionsColumn.AllowFocus = False
        Me.colVMin.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colVMin.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colVMin.Visible = True
        Me.colVMin.VisibleIndex = 1
        Me.colVMin.Width = 58
        '
        'colVMax
        '
        Me.colVMax.AppearanceCell.Options.UseTextOptions = True
        Me.colVMax.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVMax.Caption = "colVMax"
        Me.colVMax.FieldName = "VmaxUV"
        Me.colVMax.MinWidth = 15
        Me.colVMax.Name = "colVMax"
        Me.colVMax.OptionsColumn.AllowEdit = False
        Me.colVMax.OptionsColumn.AllowFocus = False
        Me.colVMax.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colVMax.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colVMax.Visible = True
        Me.colVMax.VisibleIndex = 2
        Me.colVMax.Width = 58
        '
        'colVStandby
        '
        Me.colVStandby.AppearanceCell.Options.UseTextOptions = True
        Me.colVStandby.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVStandby.Caption = "colVStandby"
        Me.colVStandby.FieldName = "VReducedOperationUV"
        Me.colVStandby.MinWidth = 15
        Me.colVStandby.Name = "colVStandby"
        Me.colVStandby.OptionsColumn.AllowEdit = False
        Me.colVStandby.OptionsColumn.AllowFocus = False
        Me.colVStandby.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colVStandby.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colVStandby.Visible = True
        Me.colVStandby.VisibleIndex = 3
        Me.colVStandby.Width = 58
        '
        'colVEmerge
        '
        Me.colVEmerge.AppearanceCell.Options.UseTextOptions = True
        Me.colVEmerge.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVEmerge.Caption = "colVEmerge"
        Me.colVEmerge.FieldName = "VIncreasedOperationUV"
        Me.colVEmerge.MinWidth = 15
        Me.colVEmerge.Name = "colVEmerge"
        Me.colVEmerge.OptionsColumn.AllowEdit = False
        Me.colVEmerge.OptionsColumn.AllowFocus = False
        Me.colVEmerge.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colVEmerge.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colVEmerge.Visible = True
        Me.colVEmerge.VisibleIndex = 4
        Me.colVEmerge.Width = 58
        '
        'lcgVolumeflowOverview
        '
        Me.lcgVolumeflowOverview.CustomizationFormText = "lcgVolumeflowOverview"
        Me.lcgVolumeflowOverview.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgVolumeflowOverview.GroupBordersVisible = False
        Me.lcgVolumeflowOverview.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciVolumeflowOverviewData, Me.esiDiversityFactor, Me.lciDiversityFactor, Me.lciInfoDiversityFactor})
        Me.lcgVolumeflowOverview.Name = "lcgVolumeflowOverview"
        Me.lcgVolumeflowOverview.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgVolumeflowOverview.Size = New System.Drawing.Size(1603, 79)
        Me.lcgVolumeflowOverview.TextVisible = False
        '
        'lciVolumeflowOverviewData
        '
        Me.lciVolumeflowOverviewData.Control = Me.gridVolumeflowOverview
        Me.lciVolumeflowOverviewData.CustomizationFormText = "LayoutControlItem2"
        Me.lciVolumeflowOverviewData.Location = New System.Drawing.Point(0, 0)
        Me.lciVolumeflowOverviewData.MinSize = New System.Drawing.Size(93, 49)
        Me.lciVolumeflowOverviewData.Name = "lciVolumeflowOverviewData"
        Me.lciVolumeflowOverviewData.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lciVolumeflowOverviewData.Size = New System.Drawing.Size(1603, 49)
        Me.lciVolumeflowOverviewData.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciVolumeflowOverviewData.TextSize = New System.Drawing.Size(0, 0)
        Me.lciVolumeflowOverviewData.TextVisible = False
        '
        'esiDiversityFactor
        '
        Me.esiDiversityFactor.AllowHotTrack = False
        Me.esiDiversityFactor.CustomizationFormText = "esiDiversityFactor"
        Me.esiDiversityFactor.Location = New System.Drawing.Point(751, 49)
        Me.esiDiversityFactor.MaxSize = New System.Drawing.Size(0, 30)
        Me.esiDiversityFactor.MinSize = New System.Drawing.Size(93, 30)
        Me.esiDiversityFactor.Name = "esiDiversityFactor"
        Me.esiDiversityFactor.Size = New System.Drawing.Size(852, 30)
        Me.esiDiversityFactor.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiDiversityFactor.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciDiversityFactor
        '
        Me.lciDiversityFactor.Control = Me.inpDiversityFactor
        Me.lciDiversityFactor.CustomizationFormText = "lciDiversityFactor"
        Me.lciDiversityFactor.Location = New System.Drawing.Point(0, 49)
        Me.lciDiversityFactor.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciDiversityFactor.MinSize = New System.Drawing.Size(138, 30)
        Me.lciDiversityFactor.Name = "lciDiversityFactor"
        Me.lciDiversityFactor.Padding = New DevExpress.XtraLayout.Utils.Padding(9, 2, 2, 0)
        Me.lciDiversityFactor.Size = New System.Drawing.Size(730, 30)
        Me.lciDiversityFactor.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDiversityFactor.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDiversityFactor.TextSize = New System.Drawing.Size(104, 16)
        Me.lciDiversityFactor.TextToControlDistance = 4
        '
        'lciInfoDiversityFactor
        '
        Me.lciInfoDiversityFactor.Control = Me.pedInfoDiversityFactor
        Me.lciInfoDiversityFactor.CustomizationFormText = "LayoutControlItem1"
        Me.lciInfoDiversityFactor.Location = New System.Drawing.Point(730, 49)
        Me.lciInfoDiversityFactor.MaxSize = New System.Drawing.Size(21, 30)
        Me.lciInfoDiversityFactor.MinSize = New System.Drawing.Size(21, 30)
        Me.lciInfoDiversityFactor.Name = "lciInfoDiversityFactor"
        Me.lciInfoDiversityFactor.Size = New System.Drawing.Size(21, 30)
        Me.lciInfoDiversityFactor.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciInfoDiversityFactor.TextSize = New System.Drawing.Size(0, 0)
        Me.lciInfoDiversityFactor.TextVisible = False
        '
        'lueFumeCupboards
        '
        Me.lueFumeCupboards.Location = New System.Drawing.Point(204, 118)
        Me.lueFumeCupboards.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueFumeCupboards.Name = "lueFumeCupboards"
        Me.lueFumeCupboards.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueFumeCupboards.Properties.PopupView = Me.gridViewFumeCupboards
        Me.lueFumeCupboards.Properties.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repPicFumeCupbards})
        Me.lueFumeCupboards.Properties.ShowFooter = False
        Me.lueFumeCupboards.Size = New System.Drawing.Size(548, 22)
        Me.lueFumeCupboards.StyleController = Me.lcMain
        Me.lueFumeCupboards.TabIndex = 1
        '
        'gridViewFumeCupboards
        '
        Me.gridViewFumeCupboards.ActiveFilterEnabled = False
        Me.gridViewFumeCupboards.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colStateImage, Me.colName, Me.colAirSupplyExtractType, Me.colAirSupplyExtractPart})
        Me.gridViewFumeCupboards.DetailHeight = 431
        Me.gridViewFumeCupboards.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gridViewFumeCupboards.Name = "gridViewFumeCupboards"
        Me.gridViewFumeCupboards.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewFumeCupboards.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewFumeCupboards.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewFumeCupboards.OptionsBehavior.Editable = False
        Me.gridViewFumeCupboards.OptionsBehavior.[ReadOnly] = True
        Me.gridViewFumeCupboards.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewFumeCupboards.OptionsCustomization.AllowColumnResizing = False
        Me.gridViewFumeCupboards.OptionsCustomization.AllowFilter = False
        Me.gridViewFumeCupboards.OptionsCustomization.AllowGroup = False
        Me.gridViewFumeCupboards.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridViewFumeCupboards.OptionsCustomization.AllowSort = False
        Me.gridViewFumeCupboards.OptionsDetail.AllowZoomDetail = False
        Me.gridViewFumeCupboards.OptionsDetail.ShowDetailTabs = False
        Me.gridViewFumeCupboards.OptionsDetail.SmartDetailExpand = False
        Me.gridViewFumeCupboards.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gridViewFumeCupboards.OptionsFilter.AllowFilterEditor = False
        Me.gridViewFumeCupboards.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gridViewFumeCupboards.OptionsFilter.AllowMRUFilterList = False
        Me.gridViewFumeCupboards.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gridViewFumeCupboards.OptionsFilter.ColumnFilterPopupRowCount = 10
        Me.gridViewFumeCupboards.OptionsFilter.MRUFilterListCount = 5
        Me.gridViewFumeCupboards.OptionsFind.AllowFindPanel = False
        Me.gridViewFumeCupboards.OptionsFind.ShowCloseButton = False
        Me.gridViewFumeCupboards.OptionsHint.ShowColumnHeaderHints = False
        Me.gridViewFumeCupboards.OptionsHint.ShowFooterHints = False
        Me.gridViewFumeCupboards.OptionsMenu.EnableColumnMenu = False
        Me.gridViewFumeCupboards.OptionsMenu.EnableFooterMenu = False
        Me.gridViewFumeCupboards.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridViewFumeCupboards.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewFumeCupboards.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gridViewFumeCupboards.OptionsMenu.ShowDateTimeGroupIntervalItems = False
        Me.gridViewFumeCupboards.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.gridViewFumeCupboards.OptionsMenu.ShowSplitItem = False
        Me.gridViewFumeCupboards.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewFumeCupboards.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.Hidden
        Me.gridViewFumeCupboards.OptionsView.ShowColumnHeaders = False
        Me.gridViewFumeCupboards.OptionsView.ShowDetailButtons = False
        Me.gridViewFumeCupboards.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gridViewFumeCupboards.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gridViewFumeCupboards.OptionsView.ShowGroupPanel = False
        Me.gridViewFumeCupboards.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewFumeCupboards.OptionsView.ShowIndicator = False
        Me.gridViewFumeCupboards.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'colStateImage
        '
        Me.colStateImage.Caption = "StateImage"
        Me.colStateImage.ColumnEdit = Me.repPicFumeCupbards
        Me.colStateImage.FieldName = "colStateImage"
        Me.colStateImage.MaxWidth = 24
        Me.colStateImage.MinWidth = 24
        Me.colStateImage.Name = "colStateImage"
        Me.colStateImage.OptionsColumn.AllowEdit = False
        Me.colStateImage.OptionsColumn.AllowFocus = False
        Me.colStateImage.OptionsColumn.FixedWidth = True
        Me.colStateImage.OptionsColumn.ReadOnly = True
        Me.colStateImage.UnboundType = DevExpress.Data.UnboundColumnType.Object
        Me.colStateImage.Visible = True
        Me.colStateImage.VisibleIndex = 0
        Me.colStateImage.Width = 24
        '
        'repPicFumeCupbards
        '
        Me.repPicFumeCupbards.Name = "repPicFumeCupbards"
        '
        'colName
        '
        Me.colName.Caption = "Name"
        Me.colName.FieldName = "Name"
        Me.colName.MinWidth = 23
        Me.colName.Name = "colName"
        Me.colName.Visible = True
        Me.colName.VisibleIndex = 1
        Me.colName.Width = 87
        '
        'colAirSupplyExtractType
        '
        Me.colAirSupplyExtractType.Caption = "AirSupplyExtractType"
        Me.colAirSupplyExtractType.FieldName = "AirSupplyExtractTypeAsString"
        Me.colAirSupplyExtractType.MaxWidth = 70
        Me.colAirSupplyExtractType.MinWidth = 70
        Me.colAirSupplyExtractType.Name = "colAirSupplyExtractType"
        Me.colAirSupplyExtractType.OptionsColumn.AllowEdit = False
        Me.colAirSupplyExtractType.OptionsColumn.AllowFocus = False
        Me.colAirSupplyExtractType.OptionsColumn.FixedWidth = True
        Me.colAirSupplyExtractType.OptionsColumn.ReadOnly = True
        Me.colAirSupplyExtractType.Visible = True
        Me.colAirSupplyExtractType.VisibleIndex = 3
        Me.colAirSupplyExtractType.Width = 70
        '
        'colAirSupplyExtractPart
        '
        Me.colAirSupplyExtractPart.AppearanceCell.Options.UseTextOptions = True
        Me.colAirSupplyExtractPart.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colAirSupplyExtractPart.Caption = "AirSupplyExtractPart"
        Me.colAirSupplyExtractPart.FieldName = "AirSupplyExtractPartWithUnit"
        Me.colAirSupplyExtractPart.MaxWidth = 47
        Me.colAirSupplyExtractPart.MinWidth = 47
        Me.colAirSupplyExtractPart.Name = "colAirSupplyExtractPart"
        Me.colAirSupplyExtractPart.OptionsColumn.AllowEdit = False
        Me.colAirSupplyExtractPart.OptionsColumn.AllowFocus = False
        Me.colAirSupplyExtractPart.OptionsColumn.FixedWidth = True
        Me.colAirSupplyExtractPart.OptionsColumn.ReadOnly = True
        Me.colAirSupplyExtractPart.Visible = True
        Me.colAirSupplyExtractPart.VisibleIndex = 2
        Me.colAirSupplyExtractPart.Width = 47
        '
        'lueConnectionType
        '
        Me.lueConnectionType.Location = New System.Drawing.Point(203, 377)
        Me.lueConnectionType.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueConnectionType.Name = "lueConnectionType"
        Me.lueConnectionType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueConnectionType.Properties.ShowFooter = False
        Me.lueConnectionType.Size = New System.Drawing.Size(152, 22)
        Me.lueConnectionType.StyleController = Me.lcMain
        Me.lueConnectionType.TabIndex = 47
        '
        'lueVolumeflowType
        '
        Me.lueVolumeflowType.Location = New System.Drawing.Point(203, 347)
        Me.lueVolumeflowType.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueVolumeflowType.Name = "lueVolumeflowType"
        Me.lueVolumeflowType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueVolumeflowType.Properties.ShowFooter = False
        Me.lueVolumeflowType.Size = New System.Drawing.Size(152, 22)
        Me.lueVolumeflowType.StyleController = Me.lcMain
        Me.lueVolumeflowType.TabIndex = 46
        '
        'lueControllerTypes
        '
        Me.lueControllerTypes.Location = New System.Drawing.Point(203, 317)
        Me.lueControllerTypes.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueControllerTypes.Name = "lueControllerTypes"
        Me.lueControllerTypes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueControllerTypes.Properties.ShowFooter = False
        Me.lueControllerTypes.Size = New System.Drawing.Size(152, 22)
        Me.lueControllerTypes.StyleController = Me.lcMain
        Me.lueControllerTypes.TabIndex = 45
        '
        'lueSupplyExtractAirTypes
        '
        Me.lueSupplyExtractAirTypes.Location = New System.Drawing.Point(203, 287)
        Me.lueSupplyExtractAirTypes.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueSupplyExtractAirTypes.Name = "lueSupplyExtractAirTypes"
        Me.lueSupplyExtractAirTypes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueSupplyExtractAirTypes.Properties.ShowFooter = False
        Me.lueSupplyExtractAirTypes.Size = New System.Drawing.Size(152, 22)
        Me.lueSupplyExtractAirTypes.StyleController = Me.lcMain
        Me.lueSupplyExtractAirTypes.TabIndex = 44
        '
        'inpPaValue
        '
        Me.inpPaValue.Appearance.Options.UseBackColor = True
        Me.inpPaValue.CommentID = ""
        Me.inpPaValue.CommentImage = Nothing
        Me.inpPaValue.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpPaValue.ExtendedRangeMax = Nothing
        Me.inpPaValue.ExtendedRangeMin = Nothing
        Me.inpPaValue.InputWidth = 47.0!
        Me.inpPaValue.LabelID = ""
        Me.inpPaValue.LabelIsVisible = False
        Me.inpPaValue.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpPaValue.LabelWidth = 0.0!
        Me.inpPaValue.Location = New System.Drawing.Point(511, 431)
        Me.inpPaValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.inpPaValue.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.inpPaValue.MaxValue = 1000.0R
        Me.inpPaValue.MinimumSize = New System.Drawing.Size(0, 30)
        Me.inpPaValue.MinValue = 100.0R
        Me.inpPaValue.Name = "inpPaValue"
        Me.inpPaValue.RangeWidth = 82.0!
        Me.inpPaValue.Size = New System.Drawing.Size(497, 30)
        Me.inpPaValue.SpezChar = ""
        Me.inpPaValue.StandardValues = Nothing
        Me.inpPaValue.StandardValuesExclusive = False
        Me.inpPaValue.TabIndex = 43
        Me.inpPaValue.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpPaValue.Tooltip = ""
        Me.inpPaValue.Unit = Tools.Interchange.clsUnits.eUnit.PropertyPressure
        Me.inpPaValue.UnitWidth = 35.0!
        '
        'lueDeviceFunctions
        '
        Me.lueDeviceFunctions.Location = New System.Drawing.Point(516, 317)
        Me.lueDeviceFunctions.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueDeviceFunctions.Name = "lueDeviceFunctions"
        Me.lueDeviceFunctions.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueDeviceFunctions.Properties.PopupView = Me.gridViewDeviceFunctions
        Me.lueDeviceFunctions.Properties.ShowFooter = False
        Me.lueDeviceFunctions.Size = New System.Drawing.Size(490, 22)
        Me.lueDeviceFunctions.StyleController = Me.lcMain
        Me.lueDeviceFunctions.TabIndex = 41
        '
        'gridViewDeviceFunctions
        '
        Me.gridViewDeviceFunctions.ActiveFilterEnabled = False
        Me.gridViewDeviceFunctions.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colDeviceFunctionDescription, Me.colDeviceFunctionLongDescription})
        Me.gridViewDeviceFunctions.DetailHeight = 431
        Me.gridViewDeviceFunctions.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gridViewDeviceFunctions.Name = "gridViewDeviceFunctions"
        Me.gridViewDeviceFunctions.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewDeviceFunctions.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewDeviceFunctions.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewDeviceFunctions.OptionsBehavior.Editable = False
        Me.gridViewDeviceFunctions.OptionsBehavior.[ReadOnly] = True
        Me.gridViewDeviceFunctions.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewDeviceFunctions.OptionsCustomization.AllowColumnResizing = False
        Me.gridViewDeviceFunctions.OptionsCustomization.AllowFilter = False
        Me.gridViewDeviceFunctions.OptionsCustomization.AllowGroup = False
        Me.gridViewDeviceFunctions.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridViewDeviceFunctions.OptionsCustomization.AllowSort = False
        Me.gridViewDeviceFunctions.OptionsDetail.AllowZoomDetail = False
        Me.gridViewDeviceFunctions.OptionsDetail.ShowDetailTabs = False
        Me.gridViewDeviceFunctions.OptionsDetail.SmartDetailExpand = False
        Me.gridViewDeviceFunctions.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gridViewDeviceFunctions.OptionsFilter.AllowFilterEditor = False
        Me.gridViewDeviceFunctions.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gridViewDeviceFunctions.OptionsFilter.AllowMRUFilterList = False
        Me.gridViewDeviceFunctions.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gridViewDeviceFunctions.OptionsFilter.ColumnFilterPopupRowCount = 10
        Me.gridViewDeviceFunctions.OptionsFilter.MRUFilterListCount = 5
        Me.gridViewDeviceFunctions.OptionsFind.AllowFindPanel = False
        Me.gridViewDeviceFunctions.OptionsFind.ShowCloseButton = False
        Me.gridViewDeviceFunctions.OptionsHint.ShowColumnHeaderHints = False
        Me.gridViewDeviceFunctions.OptionsHint.ShowFooterHints = False
        Me.gridViewDeviceFunctions.OptionsMenu.EnableColumnMenu = False
        Me.gridViewDeviceFunctions.OptionsMenu.EnableFooterMenu = False
        Me.gridViewDeviceFunctions.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridViewDeviceFunctions.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewDeviceFunctions.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gridViewDeviceFunctions.OptionsMenu.ShowDateTimeGroupIntervalItems = False
        Me.gridViewDeviceFunctions.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.gridViewDeviceFunctions.OptionsMenu.ShowSplitItem = False
        Me.gridViewDeviceFunctions.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewDeviceFunctions.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.Hidden
        Me.gridViewDeviceFunctions.OptionsView.ShowColumnHeaders = False
        Me.gridViewDeviceFunctions.OptionsView.ShowDetailButtons = False
        Me.gridViewDeviceFunctions.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gridViewDeviceFunctions.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gridViewDeviceFunctions.OptionsView.ShowGroupPanel = False
        Me.gridViewDeviceFunctions.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewDeviceFunctions.OptionsView.ShowIndicator = False
        Me.gridViewDeviceFunctions.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'colDeviceFunctionDescription
        '
        Me.colDeviceFunctionDescription.Caption = "Description"
        Me.colDeviceFunctionDescription.FieldName = "Description"
        Me.colDeviceFunctionDescription.MaxWidth = 70
        Me.colDeviceFunctionDescription.MinWidth = 70
        Me.colDeviceFunctionDescription.Name = "colDeviceFunctionDescription"
        Me.colDeviceFunctionDescription.OptionsColumn.AllowEdit = False
        Me.colDeviceFunctionDescription.OptionsColumn.AllowFocus = False
        Me.colDeviceFunctionDescription.OptionsColumn.FixedWidth = True
        Me.colDeviceFunctionDescription.OptionsColumn.ReadOnly = True
        Me.colDeviceFunctionDescription.Visible = True
        Me.colDeviceFunctionDescription.VisibleIndex = 0
        Me.colDeviceFunctionDescription.Width = 70
        '
        'colDeviceFunctionLongDescription
        '
        Me.colDeviceFunctionLongDescription.Caption = "LongDescription"
        Me.colDeviceFunctionLongDescription.FieldName = "LongDescription"
        Me.colDeviceFunctionLongDescription.MinWidth = 23
        Me.colDeviceFunctionLongDescription.Name = "colDeviceFunctionLongDescription"
        Me.colDeviceFunctionLongDescription.OptionsColumn.AllowEdit = False
        Me.colDeviceFunctionLongDescription.OptionsColumn.AllowFocus = False
        Me.colDeviceFunctionLongDescription.OptionsColumn.ReadOnly = True
        Me.colDeviceFunctionLongDescription.Visible = True
        Me.colDeviceFunctionLongDescription.VisibleIndex = 1
        Me.colDeviceFunctionLongDescription.Width = 87
        '
        'cmdRoomBalance
        '
        Me.cmdRoomBalance.Location = New System.Drawing.Point(1539, 118)
        Me.cmdRoomBalance.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdRoomBalance.Name = "cmdRoomBalance"
        Me.cmdRoomBalance.Size = New System.Drawing.Size(89, 28)
        Me.cmdRoomBalance.StyleController = Me.lcMain
        Me.cmdRoomBalance.TabIndex = 5
        Me.cmdRoomBalance.Text = "Raumbilanz"
        '
        'inpQuantity
        '
        Me.inpQuantity.Appearance.Options.UseBackColor = True
        Me.inpQuantity.CommentID = ""
        Me.inpQuantity.CommentImage = Nothing
        Me.inpQuantity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpQuantity.ExtendedRangeMax = Nothing
        Me.inpQuantity.ExtendedRangeMin = Nothing
        Me.inpQuantity.InputWidth = 58.0!
        Me.inpQuantity.InternalValue = 1.0R
        Me.inpQuantity.LabelID = ""
        Me.inpQuantity.LabelIsVisible = False
        Me.inpQuantity.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpQuantity.LabelWidth = 0.0!
        Me.inpQuantity.Location = New System.Drawing.Point(197, 407)
        Me.inpQuantity.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.inpQuantity.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.inpQuantity.MinimumSize = New System.Drawing.Size(0, 30)
        Me.inpQuantity.MinValue = 1.0R
        Me.inpQuantity.Name = "inpQuantity"
        Me.inpQuantity.RangeIsVisible = False
        Me.inpQuantity.RangeWidth = 0.0!
        Me.inpQuantity.Size = New System.Drawing.Size(158, 30)
        Me.inpQuantity.SpezChar = ""
        Me.inpQuantity.StandardValues = Nothing
        Me.inpQuantity.StandardValuesExclusive = False
        Me.inpQuantity.TabIndex = 38
        Me.inpQuantity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpQuantity.Tooltip = ""
        Me.inpQuantity.Unit = Tools.Interchange.clsUnits.eUnit.Count
        Me.inpQuantity.UnitIsVisible = False
        Me.inpQuantity.UnitWidth = 0.0!
        '
        'inpVolumeflow3
        '
        Me.inpVolumeflow3.Appearance.Options.UseBackColor = True
        Me.inpVolumeflow3.CommentID = ""
        Me.inpVolumeflow3.CommentImage = Nothing
        Me.inpVolumeflow3.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpVolumeflow3.ExtendedRangeMax = Nothing
        Me.inpVolumeflow3.ExtendedRangeMin = Nothing
        Me.inpVolumeflow3.InputWidth = 58.0!
        Me.inpVolumeflow3.InternalValue = Double.NaN
        Me.inpVolumeflow3.IsOptional = True
        Me.inpVolumeflow3.LabelID = ""
        Me.inpVolumeflow3.LabelIsVisible = False
        Me.inpVolumeflow3.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpVolumeflow3.LabelWidth = 0.0!
        Me.inpVolumeflow3.Location = New System.Drawing.Point(1135, 347)
        Me.inpVolumeflow3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.inpVolumeflow3.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.inpVolumeflow3.MinimumSize = New System.Drawing.Size(0, 30)
        Me.inpVolumeflow3.MinValue = 0.0R
        Me.inpVolumeflow3.Name = "inpVolumeflow3"
        Me.inpVolumeflow3.RangeWidth = 82.0!
        Me.inpVolumeflow3.Size = New System.Drawing.Size(487, 30)
        Me.inpVolumeflow3.SpezChar = ""
        Me.inpVolumeflow3.StandardValues = Nothing
        Me.inpVolumeflow3.StandardValuesExclusive = False
        Me.inpVolumeflow3.TabIndex = 37
        Me.inpVolumeflow3.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpVolumeflow3.Tooltip = ""
        Me.inpVolumeflow3.Unit = Tools.Interchange.clsUnits.eUnit.Volumeflow
        Me.inpVolumeflow3.UnitWidth = 35.0!
        '
        'inpVolumeflow2
        '
        Me.inpVolumeflow2.Appearance.Options.UseBackColor = True
        Me.inpVolumeflow2.CommentID = ""
        Me.inpVolumeflow2.CommentImage = Nothing
        Me.inpVolumeflow2.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpVolumeflow2.ExtendedRangeMax = Nothing
        Me.inpVolumeflow2.ExtendedRangeMin = Nothing
        Me.inpVolumeflow2.InputWidth = 58.0!
        Me.inpVolumeflow2.InternalValue = Double.NaN
        Me.inpVolumeflow2.IsOptional = True
        Me.inpVolumeflow2.LabelID = ""
        Me.inpVolumeflow2.LabelIsVisible = False
        Me.inpVolumeflow2.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpVolumeflow2.LabelWidth = 0.0!
        Me.inpVolumeflow2.Location = New System.Drawing.Point(1135, 317)
        Me.inpVolumeflow2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.inpVolumeflow2.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.inpVolumeflow2.MinimumSize = New System.Drawing.Size(0, 30)
        Me.inpVolumeflow2.MinValue = 0.0R
        Me.inpVolumeflow2.Name = "inpVolumeflow2"
        Me.inpVolumeflow2.RangeWidth = 82.0!
        Me.inpVolumeflow2.Size = New System.Drawing.Size(487, 30)
        Me.inpVolumeflow2.SpezChar = ""
        Me.inpVolumeflow2.StandardValues = Nothing
        Me.inpVolumeflow2.StandardValuesExclusive = False
        Me.inpVolumeflow2.TabIndex = 36
        Me.inpVolumeflow2.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpVolumeflow2.Tooltip = ""
        Me.inpVolumeflow2.Unit = Tools.Interchange.clsUnits.eUnit.Volumeflow
        Me.inpVolumeflow2.UnitWidth = 35.0!
        '
        'inpVolumeflow1
        '
        Me.inpVolumeflow1.Appearance.Options.UseBackColor = True
        Me.inpVolumeflow1.CommentID = ""
        Me.inpVolumeflow1.CommentImage = Nothing
        Me.inpVolumeflow1.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpVolumeflow1.ExtendedRangeMax = Nothing
        Me.inpVolumeflow1.ExtendedRangeMin = Nothing
        Me.inpVolumeflow1.InputWidth = 58.0!
        Me.inpVolumeflow1.InternalValue = Double.NaN
        Me.inpVolumeflow1.IsOptional = True
        Me.inpVolumeflow1.LabelID = ""
        Me.inpVolumeflow1.LabelIsVisible = False
        Me.inpVolumeflow1.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpVolumeflow1.LabelWidth = 0.0!
        Me.inpVolumeflow1.Location = New System.Drawing.Point(1135, 287)
        Me.inpVolumeflow1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.inpVolumeflow1.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.inpVolumeflow1.MinimumSize = New System.Drawing.Size(0, 30)
        Me.inpVolumeflow1.MinValue = 0.0R
        Me.inpVolumeflow1.Name = "inpVolumeflow1"
        Me.inpVolumeflow1.RangeWidth = 82.0!
        Me.inpVolumeflow1.Size = New System.Drawing.Size(487, 30)
        Me.inpVolumeflow1.SpezChar = ""
        Me.inpVolumeflow1.StandardValues = Nothing
        Me.inpVolumeflow1.StandardValuesExclusive = False
        Me.inpVolumeflow1.TabIndex = 35
        Me.inpVolumeflow1.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpVolumeflow1.Tooltip = ""
        Me.inpVolumeflow1.Unit = Tools.Interchange.clsUnits.eUnit.Volumeflow
        Me.inpVolumeflow1.UnitWidth = 35.0!
        '
        'inpVolumeflowEmerge
        '
        Me.inpVolumeflowEmerge.Appearance.Options.UseBackColor = True
        Me.inpVolumeflowEmerge.CommentID = ""
        Me.inpVolumeflowEmerge.CommentImage = Nothing
        Me.inpVolumeflowEmerge.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpVolumeflowEmerge.ExtendedRangeMax = Nothing
        Me.inpVolumeflowEmerge.ExtendedRangeMin = Nothing
        Me.inpVolumeflowEmerge.InputWidth = 58.0!
        Me.inpVolumeflowEmerge.InternalValue = Double.NaN
        Me.inpVolumeflowEmerge.IsOptional = True
        Me.inpVolumeflowEmerge.LabelID = ""
        Me.inpVolumeflowEmerge.LabelIsVisible = False
        Me.inpVolumeflowEmerge.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpVolumeflowEmerge.LabelWidth = 0.0!
        Me.inpVolumeflowEmerge.Location = New System.Drawing.Point(1135, 407)
        Me.inpVolumeflowEmerge.Margin = New System.Windows.Forms.Padding(0)
        Me.inpVolumeflowEmerge.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.inpVolumeflowEmerge.MinimumSize = New System.Drawing.Size(0, 30)
        Me.inpVolumeflowEmerge.MinValue = 0.0R
        Me.inpVolumeflowEmerge.Name = "inpVolumeflowEmerge"
        Me.inpVolumeflowEmerge.RangeWidth = 82.0!
        Me.inpVolumeflowEmerge.Size = New System.Drawing.Size(487, 30)
        Me.inpVolumeflowEmerge.SpezChar = ""
        Me.inpVolumeflowEmerge.StandardValues = Nothing
        Me.inpVolumeflowEmerge.StandardValuesExclusive = False
        Me.inpVolumeflowEmerge.TabIndex = 24
        Me.inpVolumeflowEmerge.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpVolumeflowEmerge.Tooltip = ""
        Me.inpVolumeflowEmerge.Unit = Tools.Interchange.clsUnits.eUnit.Volumeflow
        Me.inpVolumeflowEmerge.UnitWidth = 35.0!
        '
        'pedInfoCompleteShutOff
        '
        Me.pedInfoCompleteShutOff.EditValue = My.Resources.Resources.info
        Me.pedInfoCompleteShutOff.Location = New System.Drawing.Point(331, 531)
        Me.pedInfoCompleteShutOff.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoCompleteShutOff.Name = "pedInfoCompleteShutOff"
        Me.pedInfoCompleteShutOff.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoCompleteShutOff.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoCompleteShutOff.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoCompleteShutOff.Size = New System.Drawing.Size(24, 33)
        Me.pedInfoCompleteShutOff.StyleController = Me.lcMain
        Me.pedInfoCompleteShutOff.TabIndex = 31
        Me.pedInfoCompleteShutOff.ToolTipController = Me.ttcMainController
        '
        'inpVolumeflowStandby
        '
        Me.inpVolumeflowStandby.Appearance.Options.UseBackColor = True
        Me.inpVolumeflowStandby.CommentID = ""
        Me.inpVolumeflowStandby.CommentImage = Nothing
        Me.inpVolumeflowStandby.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpVolumeflowStandby.ExtendedRangeMax = Nothing
        Me.inpVolumeflowStandby.ExtendedRangeMin = Nothing
        Me.inpVolumeflowStandby.InputWidth = 58.0!
        Me.inpVolumeflowStandby.InternalValue = Double.NaN
        Me.inpVolumeflowStandby.IsOptional = True
        Me.inpVolumeflowStandby.LabelID = ""
        Me.inpVolumeflowStandby.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpVolumeflowStandby.LabelWidth = 0.0!
        Me.inpVolumeflowStandby.Location = New System.Drawing.Point(1135, 377)
        Me.inpVolumeflowStandby.Margin = New System.Windows.Forms.Padding(0)
        Me.inpVolumeflowStandby.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.inpVolumeflowStandby.MinimumSize = New System.Drawing.Size(0, 30)
        Me.inpVolumeflowStandby.MinValue = 0.0R
        Me.inpVolumeflowStandby.Name = "inpVolumeflowStandby"
        Me.inpVolumeflowStandby.RangeWidth = 82.0!
        Me.inpVolumeflowStandby.Size = New System.Drawing.Size(487, 30)
        Me.inpVolumeflowStandby.SpezChar = ""
        Me.inpVolumeflowStandby.StandardValues = Nothing
        Me.inpVolumeflowStandby.StandardValuesExclusive = False
        Me.inpVolumeflowStandby.TabIndex = 23
        Me.inpVolumeflowStandby.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpVolumeflowStandby.Tooltip = ""
        Me.inpVolumeflowStandby.Unit = Tools.Interchange.clsUnits.eUnit.Volumeflow
        Me.inpVolumeflowStandby.UnitWidth = 35.0!
        '
        'txeCustomerName
        '
        Me.txeCustomerName.EditValue = "Tischabzug-L1.2"
        Me.txeCustomerName.Location = New System.Drawing.Point(947, 200)
        Me.txeCustomerName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeCustomerName.Name = "txeCustomerName"
        Me.txeCustomerName.Properties.MaxLength = 30
        Me.txeCustomerName.Size = New System.Drawing.Size(681, 22)
        Me.txeCustomerName.StyleController = Me.lcMain
        Me.txeCustomerName.TabIndex = 17
        '
        'txeName
        '
        Me.txeName.EditValue = "Abzug Typ 1"
        Me.txeName.Location = New System.Drawing.Point(204, 200)
        Me.txeName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeName.Name = "txeName"
        Me.txeName.Properties.MaxLength = 30
        Me.txeName.Size = New System.Drawing.Size(545, 22)
        Me.txeName.StyleController = Me.lcMain
        Me.txeName.TabIndex = 6
        '
        'cmdCopyFumeCupboard
        '
        Me.cmdCopyFumeCupboard.Enabled = False
        Me.cmdCopyFumeCupboard.Location = New System.Drawing.Point(1446, 118)
        Me.cmdCopyFumeCupboard.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdCopyFumeCupboard.Name = "cmdCopyFumeCupboard"
        Me.cmdCopyFumeCupboard.Size = New System.Drawing.Size(89, 28)
        Me.cmdCopyFumeCupboard.StyleController = Me.lcMain
        Me.cmdCopyFumeCupboard.TabIndex = 4
        Me.cmdCopyFumeCupboard.Text = "Abzug kopieren"
        '
        'chkDiversityControl
        '
        Me.chkDiversityControl.Enabled = False
        Me.chkDiversityControl.Location = New System.Drawing.Point(30, 670)
        Me.chkDiversityControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkDiversityControl.Name = "chkDiversityControl"
        Me.chkDiversityControl.Properties.AppearanceFocused.BorderColor = System.Drawing.Color.Blue
        Me.chkDiversityControl.Properties.AppearanceFocused.Options.UseBorderColor = True
        Me.chkDiversityControl.Properties.Caption = ""
        Me.chkDiversityControl.Size = New System.Drawing.Size(325, 24)
        Me.chkDiversityControl.StyleController = Me.lcMain
        Me.chkDiversityControl.TabIndex = 27
        '
        'chkCompleteShutOff
        '
        Me.chkCompleteShutOff.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkCompleteShutOff.Location = New System.Drawing.Point(30, 568)
        Me.chkCompleteShutOff.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkCompleteShutOff.Name = "chkCompleteShutOff"
        Me.chkCompleteShutOff.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkCompleteShutOff.Properties.AutoWidth = True
        Me.chkCompleteShutOff.Properties.Caption = "fdfdf <br>fdf"
        Me.chkCompleteShutOff.Size = New System.Drawing.Size(73, 24)
        Me.chkCompleteShutOff.StyleController = Me.lcMain
        Me.chkCompleteShutOff.TabIndex = 26
        '
        'cmdDeleteFumeCupboard
        '
        Me.cmdDeleteFumeCupboard.Enabled = False
        Me.cmdDeleteFumeCupboard.Location = New System.Drawing.Point(1353, 118)
        Me.cmdDeleteFumeCupboard.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdDeleteFumeCupboard.Name = "cmdDeleteFumeCupboard"
        Me.cmdDeleteFumeCupboard.Size = New System.Drawing.Size(89, 28)
        Me.cmdDeleteFumeCupboard.StyleController = Me.lcMain
        Me.cmdDeleteFumeCupboard.TabIndex = 13
        Me.cmdDeleteFumeCupboard.Text = "Abzug löschen"
        '
        'grpVolumeflowControllers
        '
        Me.grpVolumeflowControllers.Controls.Add(Me.lcProductDialog)
        Me.grpVolumeflowControllers.Location = New System.Drawing.Point(12, 719)
        Me.grpVolumeflowControllers.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpVolumeflowControllers.MinimumSize = New System.Drawing.Size(0, 148)
        Me.grpVolumeflowControllers.Name = "grpVolumeflowControllers"
        Me.grpVolumeflowControllers.Size = New System.Drawing.Size(1628, 192)
        Me.grpVolumeflowControllers.TabIndex = 8
        Me.grpVolumeflowControllers.Text = "Volumenstromregler"
        '
        'lcProductDialog
        '
        Me.lcProductDialog.AllowCustomization = False
        Me.lcProductDialog.Controls.Add(Me.sccVolumeflowControllersSplit)
        Me.lcProductDialog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcProductDialog.Location = New System.Drawing.Point(2, 28)
        Me.lcProductDialog.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lcProductDialog.Name = "lcProductDialog"
        Me.lcProductDialog.Root = Me.lcgVolumeflowControllersPanel
        Me.lcProductDialog.Size = New System.Drawing.Size(1624, 162)
        Me.lcProductDialog.TabIndex = 0
        Me.lcProductDialog.Text = "LayoutControl4"
        '
        'sccVolumeflowControllersSplit
        '
        Me.sccVolumeflowControllersSplit.CollapsePanel = DevExpress.XtraEditors.SplitCollapsePanel.Panel2
        Me.sccVolumeflowControllersSplit.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel1
        Me.sccVolumeflowControllersSplit.Location = New System.Drawing.Point(2, 2)
        Me.sccVolumeflowControllersSplit.Margin = New System.Windows.Forms.Padding(0)
        Me.sccVolumeflowControllersSplit.Name = "sccVolumeflowControllersSplit"
        '
        'sccVolumeflowControllersSplit.Panel1
        '
        Me.sccVolumeflowControllersSplit.Panel1.Controls.Add(Me.lcVolumeflowControllerLeft)
        Me.sccVolumeflowControllersSplit.Panel1.Text = "Panel1"
        '
        'sccVolumeflowControllersSplit.Panel2
        '
        Me.sccVolumeflowControllersSplit.Panel2.Controls.Add(Me.lcVolumeflowControllerRight)
        Me.sccVolumeflowControllersSplit.Panel2.Text = "Panel2"
        Me.sccVolumeflowControllersSplit.Size = New System.Drawing.Size(1620, 158)
        Me.sccVolumeflowControllersSplit.SplitterPosition = 1367
        Me.sccVolumeflowControllersSplit.TabIndex = 10
        Me.sccVolumeflowControllersSplit.Text = "SplitContainerControl1"
        '
        'lcVolumeflowControllerLeft
        '
        Me.lcVolumeflowControllerLeft.AllowCustomization = False
        Me.lcVolumeflowControllerLeft.Controls.Add(Me.gridVolumeflowControllers)
        Me.lcVolumeflowControllerLeft.Controls.Add(Me.txeOrdercode)
        Me.lcVolumeflowControllerLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcVolumeflowControllerLeft.Location = New System.Drawing.Point(0, 0)
        Me.lcVolumeflowControllerLeft.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lcVolumeflowControllerLeft.Name = "lcVolumeflowControllerLeft"
        Me.lcVolumeflowControllerLeft.Root = Me.lcgVolumeflowControllersLeft
        Me.lcVolumeflowControllerLeft.Size = New System.Drawing.Size(1367, 158)
        Me.lcVolumeflowControllerLeft.TabIndex = 0
        Me.lcVolumeflowControllerLeft.Text = "LayoutControl1"
        '
        'gridVolumeflowControllers
        '
        Me.gridVolumeflowControllers.Cursor = System.Windows.Forms.Cursors.Default
        Me.gridVolumeflowControllers.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.gridVolumeflowControllers.Location = New System.Drawing.Point(9, 9)
        Me.gridVolumeflowControllers.MainView = Me.gridViewVolumeflowControllers
        Me.gridVolumeflowControllers.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.gridVolumeflowControllers.Name = "gridVolumeflowControllers"
        Me.gridVolumeflowControllers.Size = New System.Drawing.Size(1356, 114)
        Me.gridVolumeflowControllers.TabIndex = 1
        Me.gridVolumeflowControllers.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewVolumeflowControllers})
        '
        'gridViewVolumeflowControllers
        '
        Me.gridViewVolumeflowControllers.Appearance.Empty.Options.UseTextOptions = True
        Me.gridViewVolumeflowControllers.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colSeries, Me.colDimension, Me.colVolumeflowMin, Me.colVolumeFlowMax, Me.colVolumeFlowMinMin, Me.colVolumeFlowMaxMin, Me.colVolumeFlowMinMax, Me.colVolumeFlowMaxMax, Me.colGeneratedNoise, Me.colRadiatedNoise, Me.colPrice})
        Me.gridViewVolumeflowControllers.DetailHeight = 431
        Me.gridViewVolumeflowControllers.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gridViewVolumeflowControllers.GridControl = Me.gridVolumeflowControllers
        Me.gridViewVolumeflowControllers.Name = "gridViewVolumeflowControllers"
        Me.gridViewVolumeflowControllers.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewVolumeflowControllers.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewVolumeflowControllers.OptionsBehavior.Editable = False
        Me.gridViewVolumeflowControllers.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewVolumeflowControllers.OptionsCustomization.AllowFilter = False
        Me.gridViewVolumeflowControllers.OptionsMenu.EnableColumnMenu = False
        Me.gridViewVolumeflowControllers.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewVolumeflowControllers.OptionsView.ShowGroupPanel = False
        '
        'colSeries
        '
        Me.colSeries.FieldName = "SeriesAlias"
        Me.colSeries.MinWidth = 23
        Me.colSeries.Name = "colSeries"
        Me.colSeries.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colSeries.Visible = True
        Me.colSeries.VisibleIndex = 0
        Me.colSeries.Width = 112
        '
        'colDimension
        '
        Me.colDimension.FieldName = "Dimension"
        Me.colDimension.MinWidth = 23
        Me.colDimension.Name = "colDimension"
        Me.colDimension.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colDimension.Visible = True
        Me.colDimension.VisibleIndex = 1
        Me.colDimension.Width = 118
        '
        'colVolumeflowMin
        '
        Me.colVolumeflowMin.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeflowMin.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeflowMin.FieldName = "Vmin"
        Me.colVolumeflowMin.MinWidth = 23
        Me.colVolumeflowMin.Name = "colVolumeflowMin"
        Me.colVolumeflowMin.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeflowMin.Visible = True
        Me.colVolumeflowMin.VisibleIndex = 2
        Me.colVolumeflowMin.Width = 118
        '
        'colVolumeFlowMax
        '
        Me.colVolumeFlowMax.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeFlowMax.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeFlowMax.FieldName = "Vmax"
        Me.colVolumeFlowMax.MinWidth = 23
        Me.colVolumeFlowMax.Name = "colVolumeFlowMax"
        Me.colVolumeFlowMax.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeFlowMax.Visible = True
        Me.colVolumeFlowMax.VisibleIndex = 3
        Me.colVolumeFlowMax.Width = 118
        '
        'colVolumeFlowMinMin
        '
        Me.colVolumeFlowMinMin.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeFlowMinMin.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeFlowMinMin.FieldName = "Vminmin"
        Me.colVolumeFlowMinMin.MinWidth = 23
        Me.colVolumeFlowMinMin.Name = "colVolumeFlowMinMin"
        Me.colVolumeFlowMinMin.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeFlowMinMin.Visible = True
        Me.colVolumeFlowMinMin.VisibleIndex = 4
        Me.colVolumeFlowMinMin.Width = 118
        '
        'colVolumeFlowMaxMin
        '
        Me.colVolumeFlowMaxMin.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeFlowMaxMin.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeFlowMaxMin.FieldName = "Vmaxmin"
        Me.colVolumeFlowMaxMin.MinWidth = 23
        Me.colVolumeFlowMaxMin.Name = "colVolumeFlowMaxMin"
        Me.colVolumeFlowMaxMin.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeFlowMaxMin.Visible = True
        Me.colVolumeFlowMaxMin.VisibleIndex = 5
        Me.colVolumeFlowMaxMin.Width = 118
        '
        'colVolumeFlowMinMax
        '
        Me.colVolumeFlowMinMax.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeFlowMinMax.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeFlowMinMax.FieldName = "Vminmax"
        Me.colVolumeFlowMinMax.MinWidth = 23
        Me.colVolumeFlowMinMax.Name = "colVolumeFlowMinMax"
        Me.colVolumeFlowMinMax.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeFlowMinMax.Visible = True
        Me.colVolumeFlowMinMax.VisibleIndex = 6
        Me.colVolumeFlowMinMax.Width = 118
        '
        'colVolumeFlowMaxMax
        '
        Me.colVolumeFlowMaxMax.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeFlowMaxMax.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeFlowMaxMax.FieldName = "Vmaxmax"
        Me.colVolumeFlowMaxMax.MinWidth = 23
        Me.colVolumeFlowMaxMax.Name = "colVolumeFlowMaxMax"
        Me.colVolumeFlowMaxMax.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeFlowMaxMax.Visible = True
        Me.colVolumeFlowMaxMax.VisibleIndex = 7
        Me.colVolumeFlowMaxMax.Width = 118
        '
        'colGeneratedNoise
        '
        Me.colGeneratedNoise.AppearanceCell.Options.UseTextOptions = True
        Me.colGeneratedNoise.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colGeneratedNoise.FieldName = "GeneratedNoise"
        Me.colGeneratedNoise.MinWidth = 23
        Me.colGeneratedNoise.Name = "colGeneratedNoise"
        Me.colGeneratedNoise.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colGeneratedNoise.Visible = True
        Me.colGeneratedNoise.VisibleIndex = 8
        Me.colGeneratedNoise.Width = 118
        '
        'colRadiatedNoise
        '
        Me.colRadiatedNoise.AppearanceCell.Options.UseTextOptions = True
        Me.colRadiatedNoise.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colRadiatedNoise.FieldName = "RadiatedNoise"
        Me.colRadiatedNoise.MinWidth = 23
        Me.colRadiatedNoise.Name = "colRadiatedNoise"
        Me.colRadiatedNoise.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colRadiatedNoise.Visible = True
        Me.colRadiatedNoise.VisibleIndex = 9
        Me.colRadiatedNoise.Width = 118
        '
        'colPrice
        '
        Me.colPrice.AppearanceCell.Options.UseTextOptions = True
        Me.colPrice.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colPrice.FieldName = "Price"
        Me.colPrice.MinWidth = 23
        Me.colPrice.Name = "colPrice"
        Me.colPrice.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colPrice.Visible = True
        Me.colPrice.VisibleIndex = 10
        Me.colPrice.Width = 125
        '
        'txeOrdercode
        '
        Me.txeOrdercode.EditValue = "TVLK-FL/250-100/GK/ELAB/FH-VS/TZS/200/500 m³/h"
        Me.txeOrdercode.Location = New System.Drawing.Point(84, 127)
        Me.txeOrdercode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeOrdercode.Name = "txeOrdercode"
        Me.txeOrdercode.Properties.ReadOnly = True
        Me.txeOrdercode.Size = New System.Drawing.Size(1281, 22)
        Me.txeOrdercode.StyleController = Me.lcVolumeflowControllerLeft
        Me.txeOrdercode.TabIndex = 0
        '
        'lcgVolumeflowControllersLeft
        '
        Me.lcgVolumeflowControllersLeft.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgVolumeflowControllersLeft.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgVolumeflowControllersLeft.GroupBordersVisible = False
        Me.lcgVolumeflowControllersLeft.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciVolumeflowControllersGrid, Me.lciOrdercode})
        Me.lcgVolumeflowControllersLeft.Name = "lcgVolumeflowControllersLeft"
        Me.lcgVolumeflowControllersLeft.Padding = New DevExpress.XtraLayout.Utils.Padding(7, 0, 7, 7)
        Me.lcgVolumeflowControllersLeft.Size = New System.Drawing.Size(1367, 158)
        Me.lcgVolumeflowControllersLeft.TextVisible = False
        '
        'lciVolumeflowControllersGrid
        '
        Me.lciVolumeflowControllersGrid.Control = Me.gridVolumeflowControllers
        Me.lciVolumeflowControllersGrid.CustomizationFormText = "lciVolumeflowControllersGrid"
        Me.lciVolumeflowControllersGrid.Location = New System.Drawing.Point(0, 0)
        Me.lciVolumeflowControllersGrid.Name = "lciVolumeflowControllersGrid"
        Me.lciVolumeflowControllersGrid.Size = New System.Drawing.Size(1360, 118)
        Me.lciVolumeflowControllersGrid.TextSize = New System.Drawing.Size(0, 0)
        Me.lciVolumeflowControllersGrid.TextVisible = False
        '
        'lciOrdercode
        '
        Me.lciOrdercode.AllowHtmlStringInCaption = True
        Me.lciOrdercode.Control = Me.txeOrdercode
        Me.lciOrdercode.CustomizationFormText = "lciOrdercode"
        Me.lciOrdercode.Location = New System.Drawing.Point(0, 118)
        Me.lciOrdercode.Name = "lciOrdercode"
        Me.lciOrdercode.Size = New System.Drawing.Size(1360, 26)
        Me.lciOrdercode.TextSize = New System.Drawing.Size(72, 16)
        '
        'lcVolumeflowControllerRight
        '
        Me.lcVolumeflowControllerRight.AllowCustomization = False
        Me.lcVolumeflowControllerRight.Controls.Add(Me.mevSelectedProdukt)
        Me.lcVolumeflowControllerRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcVolumeflowControllerRight.Location = New System.Drawing.Point(0, 0)
        Me.lcVolumeflowControllerRight.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lcVolumeflowControllerRight.Name = "lcVolumeflowControllerRight"
        Me.lcVolumeflowControllerRight.Root = Me.lcgVolumeflowControllersRight
        Me.lcVolumeflowControllerRight.Size = New System.Drawing.Size(241, 158)
        Me.lcVolumeflowControllerRight.TabIndex = 0
        Me.lcVolumeflowControllerRight.Text = "LayoutControl2"
        '
        'mevSelectedProdukt
        '
        Me.mevSelectedProdukt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.mevSelectedProdukt.BackColor = System.Drawing.Color.Transparent
        Me.mevSelectedProdukt.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.mevSelectedProdukt.Location = New System.Drawing.Point(2, 9)
        Me.mevSelectedProdukt.Margin = New System.Windows.Forms.Padding(5)
        Me.mevSelectedProdukt.Name = "mevSelectedProdukt"
        Me.mevSelectedProdukt.ShowAll = False
        Me.mevSelectedProdukt.Size = New System.Drawing.Size(230, 140)
        Me.mevSelectedProdukt.TabIndex = 9
        '
        'lcgVolumeflowControllersRight
        '
        Me.lcgVolumeflowControllersRight.CustomizationFormText = "LayoutControlGroup2"
        Me.lcgVolumeflowControllersRight.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgVolumeflowControllersRight.GroupBordersVisible = False
        Me.lcgVolumeflowControllersRight.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSelectedProdukt})
        Me.lcgVolumeflowControllersRight.Name = "lcgVolumeflowControllersRight"
        Me.lcgVolumeflowControllersRight.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 7, 7, 7)
        Me.lcgVolumeflowControllersRight.Size = New System.Drawing.Size(241, 158)
        Me.lcgVolumeflowControllersRight.TextVisible = False
        '
        'lciSelectedProdukt
        '
        Me.lciSelectedProdukt.Control = Me.mevSelectedProdukt
        Me.lciSelectedProdukt.CustomizationFormText = "lciSelectedProdukt"
        Me.lciSelectedProdukt.Location = New System.Drawing.Point(0, 0)
        Me.lciSelectedProdukt.Name = "lciSelectedProdukt"
        Me.lciSelectedProdukt.Size = New System.Drawing.Size(234, 144)
        Me.lciSelectedProdukt.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSelectedProdukt.TextVisible = False
        '
        'lcgVolumeflowControllersPanel
        '
        Me.lcgVolumeflowControllersPanel.CustomizationFormText = "LayoutControlGroup4"
        Me.lcgVolumeflowControllersPanel.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgVolumeflowControllersPanel.GroupBordersVisible = False
        Me.lcgVolumeflowControllersPanel.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciVolumeflowControllersSplit})
        Me.lcgVolumeflowControllersPanel.Name = "lcgVolumeflowControllersPanel"
        Me.lcgVolumeflowControllersPanel.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgVolumeflowControllersPanel.Size = New System.Drawing.Size(1624, 162)
        Me.lcgVolumeflowControllersPanel.TextVisible = False
        '
        'lciVolumeflowControllersSplit
        '
        Me.lciVolumeflowControllersSplit.Control = Me.sccVolumeflowControllersSplit
        Me.lciVolumeflowControllersSplit.CustomizationFormText = "lciVolumeflowControllersSplit"
        Me.lciVolumeflowControllersSplit.Location = New System.Drawing.Point(0, 0)
        Me.lciVolumeflowControllersSplit.Name = "lciVolumeflowControllersSplit"
        Me.lciVolumeflowControllersSplit.Size = New System.Drawing.Size(1624, 162)
        Me.lciVolumeflowControllersSplit.TextSize = New System.Drawing.Size(0, 0)
        Me.lciVolumeflowControllersSplit.TextVisible = False
        '
        'cmdNewFumeCupboard
        '
        Me.cmdNewFumeCupboard.Location = New System.Drawing.Point(1260, 118)
        Me.cmdNewFumeCupboard.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdNewFumeCupboard.Name = "cmdNewFumeCupboard"
        Me.cmdNewFumeCupboard.Size = New System.Drawing.Size(89, 28)
        Me.cmdNewFumeCupboard.StyleController = Me.lcMain
        Me.cmdNewFumeCupboard.TabIndex = 2
        Me.cmdNewFumeCupboard.Text = "Neuer Abzug"
        '
        'lueControlPanels
        '
        Me.lueControlPanels.Location = New System.Drawing.Point(516, 377)
        Me.lueControlPanels.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueControlPanels.Name = "lueControlPanels"
        Me.lueControlPanels.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.lueControlPanels.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueControlPanels.Properties.PopupView = Me.gridViewControlPanels
        Me.lueControlPanels.Properties.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repPicControlPanels})
        Me.lueControlPanels.Properties.ShowFooter = False
        Me.lueControlPanels.Size = New System.Drawing.Size(490, 22)
        Me.lueControlPanels.StyleController = Me.lcMain
        Me.lueControlPanels.TabIndex = 42
        '
        'gridViewControlPanels
        '
        Me.gridViewControlPanels.ActiveFilterEnabled = False
        Me.gridViewControlPanels.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colControlPanelDescription, Me.colImage})
        Me.gridViewControlPanels.DetailHeight = 431
        Me.gridViewControlPanels.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gridViewControlPanels.GroupRowHeight = 59
        Me.gridViewControlPanels.Name = "gridViewControlPanels"
        Me.gridViewControlPanels.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewControlPanels.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewControlPanels.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewControlPanels.OptionsBehavior.Editable = False
        Me.gridViewControlPanels.OptionsBehavior.[ReadOnly] = True
        Me.gridViewControlPanels.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewControlPanels.OptionsCustomization.AllowColumnResizing = False
        Me.gridViewControlPanels.OptionsCustomization.AllowFilter = False
        Me.gridViewControlPanels.OptionsCustomization.AllowGroup = False
        Me.gridViewControlPanels.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridViewControlPanels.OptionsCustomization.AllowSort = False
        Me.gridViewControlPanels.OptionsDetail.AllowZoomDetail = False
        Me.gridViewControlPanels.OptionsDetail.ShowDetailTabs = False
        Me.gridViewControlPanels.OptionsDetail.SmartDetailExpand = False
        Me.gridViewControlPanels.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gridViewControlPanels.OptionsFilter.AllowFilterEditor = False
        Me.gridViewControlPanels.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gridViewControlPanels.OptionsFilter.AllowMRUFilterList = False
        Me.gridViewControlPanels.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gridViewControlPanels.OptionsFilter.ColumnFilterPopupRowCount = 10
        Me.gridViewControlPanels.OptionsFilter.MRUFilterListCount = 5
        Me.gridViewControlPanels.OptionsFind.AllowFindPanel = False
        Me.gridViewControlPanels.OptionsFind.ShowCloseButton = False
        Me.gridViewControlPanels.OptionsHint.ShowColumnHeaderHints = False
        Me.gridViewControlPanels.OptionsHint.ShowFooterHints = False
        Me.gridViewControlPanels.OptionsMenu.EnableColumnMenu = False
        Me.gridViewControlPanels.OptionsMenu.EnableFooterMenu = False
        Me.gridViewControlPanels.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridViewControlPanels.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewControlPanels.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gridViewControlPanels.OptionsMenu.ShowDateTimeGroupIntervalItems = False
        Me.gridViewControlPanels.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.gridViewControlPanels.OptionsMenu.ShowSplitItem = False
        Me.gridViewControlPanels.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewControlPanels.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.Hidden
        Me.gridViewControlPanels.OptionsView.RowAutoHeight = True
        Me.gridViewControlPanels.OptionsView.ShowColumnHeaders = False
        Me.gridViewControlPanels.OptionsView.ShowDetailButtons = False
        Me.gridViewControlPanels.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gridViewControlPanels.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gridViewControlPanels.OptionsView.ShowGroupPanel = False
        Me.gridViewControlPanels.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewControlPanels.OptionsView.ShowIndicator = False
        Me.gridViewControlPanels.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'colControlPanelDescription
        '
        Me.colControlPanelDescription.Caption = "Description"
        Me.colControlPanelDescription.FieldName = "Description"
        Me.colControlPanelDescription.MinWidth = 23
        Me.colControlPanelDescription.Name = "colControlPanelDescription"
        Me.colControlPanelDescription.Visible = True
        Me.colControlPanelDescription.VisibleIndex = 0
        Me.colControlPanelDescription.Width = 87
        '
        'colImage
        '
        Me.colImage.Caption = "Image"
        Me.colImage.ColumnEdit = Me.repPicControlPanels
        Me.colImage.FieldName = "colImage"
        Me.colImage.MaxWidth = 56
        Me.colImage.MinWidth = 56
        Me.colImage.Name = "colImage"
        Me.colImage.OptionsColumn.AllowEdit = False
        Me.colImage.OptionsColumn.AllowFocus = False
        Me.colImage.OptionsColumn.FixedWidth = True
        Me.colImage.OptionsColumn.ReadOnly = True
        Me.colImage.UnboundType = DevExpress.Data.UnboundColumnType.Object
        Me.colImage.Visible = True
        Me.colImage.VisibleIndex = 1
        Me.colImage.Width = 56
        '
        'repPicControlPanels
        '
        Me.repPicControlPanels.Name = "repPicControlPanels"
        '
        'lueControlPanelAdapter
        '
        Me.lueControlPanelAdapter.Location = New System.Drawing.Point(516, 407)
        Me.lueControlPanelAdapter.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueControlPanelAdapter.Name = "lueControlPanelAdapter"
        Me.lueControlPanelAdapter.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.lueControlPanelAdapter.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueControlPanelAdapter.Properties.PopupView = Me.gridViewControlPanelAdapter
        Me.lueControlPanelAdapter.Properties.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repPicControlPanelAdapter})
        Me.lueControlPanelAdapter.Properties.ShowFooter = False
        Me.lueControlPanelAdapter.Size = New System.Drawing.Size(490, 22)
        Me.lueControlPanelAdapter.StyleController = Me.lcMain
        Me.lueControlPanelAdapter.TabIndex = 35
        '
        'gridViewControlPanelAdapter
        '
        Me.gridViewControlPanelAdapter.ActiveFilterEnabled = False
        Me.gridViewControlPanelAdapter.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colControlPanelAdapterDescription, Me.colImageAdapter})
        Me.gridViewControlPanelAdapter.DetailHeight = 431
        Me.gridViewControlPanelAdapter.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gridViewControlPanelAdapter.GroupRowHeight = 59
        Me.gridViewControlPanelAdapter.Name = "gridViewControlPanelAdapter"
        Me.gridViewControlPanelAdapter.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewControlPanelAdapter.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewControlPanelAdapter.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewControlPanelAdapter.OptionsBehavior.Editable = False
        Me.gridViewControlPanelAdapter.OptionsBehavior.[ReadOnly] = True
        Me.gridViewControlPanelAdapter.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewControlPanelAdapter.OptionsCustomization.AllowColumnResizing = False
        Me.gridViewControlPanelAdapter.OptionsCustomization.AllowFilter = False
        Me.gridViewControlPanelAdapter.OptionsCustomization.AllowGroup = False
        Me.gridViewControlPanelAdapter.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridViewControlPanelAdapter.OptionsCustomization.AllowSort = False
        Me.gridViewControlPanelAdapter.OptionsDetail.AllowZoomDetail = False
        Me.gridViewControlPanelAdapter.OptionsDetail.ShowDetailTabs = False
        Me.gridViewControlPanelAdapter.OptionsDetail.SmartDetailExpand = False
        Me.gridViewControlPanelAdapter.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gridViewControlPanelAdapter.OptionsFilter.AllowFilterEditor = False
        Me.gridViewControlPanelAdapter.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gridViewControlPanelAdapter.OptionsFilter.AllowMRUFilterList = False
        Me.gridViewControlPanelAdapter.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gridViewControlPanelAdapter.OptionsFilter.ColumnFilterPopupRowCount = 10
        Me.gridViewControlPanelAdapter.OptionsFilter.MRUFilterListCount = 5
        Me.gridViewControlPanelAdapter.OptionsFind.AllowFindPanel = False
        Me.gridViewControlPanelAdapter.OptionsFind.ShowCloseButton = False
        Me.gridViewControlPanelAdapter.OptionsHint.ShowColumnHeaderHints = False
        Me.gridViewControlPanelAdapter.OptionsHint.ShowFooterHints = False
        Me.gridViewControlPanelAdapter.OptionsMenu.EnableColumnMenu = False
        Me.gridViewControlPanelAdapter.OptionsMenu.EnableFooterMenu = False
        Me.gridViewControlPanelAdapter.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridViewControlPanelAdapter.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewControlPanelAdapter.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gridViewControlPanelAdapter.OptionsMenu.ShowDateTimeGroupIntervalItems = False
        Me.gridViewControlPanelAdapter.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.gridViewControlPanelAdapter.OptionsMenu.ShowSplitItem = False
        Me.gridViewControlPanelAdapter.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewControlPanelAdapter.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.Hidden
        Me.gridViewControlPanelAdapter.OptionsView.RowAutoHeight = True
        Me.gridViewControlPanelAdapter.OptionsView.ShowColumnHeaders = False
        Me.gridViewControlPanelAdapter.OptionsView.ShowDetailButtons = False
        Me.gridViewControlPanelAdapter.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gridViewControlPanelAdapter.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gridViewControlPanelAdapter.OptionsView.ShowGroupPanel = False
        Me.gridViewControlPanelAdapter.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewControlPanelAdapter.OptionsView.ShowIndicator = False
        Me.gridViewControlPanelAdapter.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'colControlPanelAdapterDescription
        '
        Me.colControlPanelAdapterDescription.Caption = "Description"
        Me.colControlPanelAdapterDescription.FieldName = "Description"
        Me.colControlPanelAdapterDescription.MinWidth = 23
        Me.colControlPanelAdapterDescription.Name = "colControlPanelAdapterDescription"
        Me.colControlPanelAdapterDescription.Visible = True
        Me.colControlPanelAdapterDescription.VisibleIndex = 0
        Me.colControlPanelAdapterDescription.Width = 411
        '
        'colImageAdapter
        '
        Me.colImageAdapter.Caption = "Image"
        Me.colImageAdapter.ColumnEdit = Me.repPicControlPanelAdapter
        Me.colImageAdapter.FieldName = "colImageAdapter"
        Me.colImageAdapter.MaxWidth = 56
        Me.colImageAdapter.MinWidth = 56
        Me.colImageAdapter.Name = "colImageAdapter"
        Me.colImageAdapter.OptionsColumn.AllowEdit = False
        Me.colImageAdapter.OptionsColumn.AllowFocus = False
        Me.colImageAdapter.OptionsColumn.FixedWidth = True
        Me.colImageAdapter.OptionsColumn.ReadOnly = True
        Me.colImageAdapter.UnboundType = DevExpress.Data.UnboundColumnType.Object
        Me.colImageAdapter.Visible = True
        Me.colImageAdapter.VisibleIndex = 1
        Me.colImageAdapter.Width = 56
        '
        'repPicControlPanelAdapter
        '
        Me.repPicControlPanelAdapter.Name = "repPicControlPanelAdapter"
        '
        'lcgFumeCupboardPanel
        '
        Me.lcgFumeCupboardPanel.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgFumeCupboardPanel.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgFumeCupboardPanel.GroupBordersVisible = False
        Me.lcgFumeCupboardPanel.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciVolumeflowControllers, Me.grpFumeCupboardName, Me.grpFumeCupboardData, Me.grpFumeCupboardSelection, Me.lciVolumeflowOverview, Me.esiVolumeflowControllers})
        Me.lcgFumeCupboardPanel.Name = "Root"
        Me.lcgFumeCupboardPanel.Size = New System.Drawing.Size(1652, 961)
        Me.lcgFumeCupboardPanel.TextVisible = False
        '
        'lciVolumeflowControllers
        '
        Me.lciVolumeflowControllers.Control = Me.grpVolumeflowControllers
        Me.lciVolumeflowControllers.CustomizationFormText = "LayoutControlItem4"
        Me.lciVolumeflowControllers.Location = New System.Drawing.Point(0, 707)
        Me.lciVolumeflowControllers.Name = "lciVolumeflowControllers"
        Me.lciVolumeflowControllers.Size = New System.Drawing.Size(1632, 196)
        Me.lciVolumeflowControllers.TextSize = New System.Drawing.Size(0, 0)
        Me.lciVolumeflowControllers.TextVisible = False
        '
        'grpFumeCupboardName
        '
        Me.grpFumeCupboardName.CustomizationFormText = "Abzugsbezeichnung"
        Me.grpFumeCupboardName.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciName, Me.lciCustomerName, Me.lciExternalExtractSupplyInfo})
        Me.grpFumeCupboardName.Location = New System.Drawing.Point(0, 150)
        Me.grpFumeCupboardName.Name = "grpFumeCupboardDescription"
        Me.grpFumeCupboardName.Size = New System.Drawing.Size(1632, 80)
        Me.grpFumeCupboardName.Text = "Abzugsbezeichnung"
        '
        'lciName
        '
        Me.lciName.AllowHtmlStringInCaption = True
        Me.lciName.Control = Me.txeName
        Me.lciName.CustomizationFormText = "Bezeichnung"
        Me.lciName.Location = New System.Drawing.Point(0, 0)
        Me.lciName.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciName.MinSize = New System.Drawing.Size(202, 30)
        Me.lciName.Name = "lciDescription"
        Me.lciName.Size = New System.Drawing.Size(729, 30)
        Me.lciName.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciName.Text = "Bezeichnung"
        Me.lciName.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciName.TextSize = New System.Drawing.Size(175, 16)
        Me.lciName.TextToControlDistance = 5
        '
        'lciCustomerName
        '
        Me.lciCustomerName.Control = Me.txeCustomerName
        Me.lciCustomerName.CustomizationFormText = "Bezeichnung Kunde"
        Me.lciCustomerName.Location = New System.Drawing.Point(810, 0)
        Me.lciCustomerName.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciCustomerName.MinSize = New System.Drawing.Size(202, 30)
        Me.lciCustomerName.Name = "lciDescriptionCustomer"
        Me.lciCustomerName.Size = New System.Drawing.Size(798, 30)
        Me.lciCustomerName.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciCustomerName.Text = "Bezeichnung Kunde"
        Me.lciCustomerName.TextSize = New System.Drawing.Size(110, 16)
        '
        'lciExternalExtractSupplyInfo
        '
        Me.lciExternalExtractSupplyInfo.Control = Me.pedInfoExternalExtractSupply
        Me.lciExternalExtractSupplyInfo.ControlAlignment = System.Drawing.ContentAlignment.TopRight
        Me.lciExternalExtractSupplyInfo.CustomizationFormText = "lciExternalExtractSupplyInfo"
        Me.lciExternalExtractSupplyInfo.Location = New System.Drawing.Point(729, 0)
        Me.lciExternalExtractSupplyInfo.Name = "lciExternalExtractSupplyInfo"
        Me.lciExternalExtractSupplyInfo.Size = New System.Drawing.Size(81, 30)
        Me.lciExternalExtractSupplyInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciExternalExtractSupplyInfo.TextVisible = False
        '
        'grpFumeCupboardData
        '
        Me.grpFumeCupboardData.CustomizationFormText = "LayoutControlGroup3"
        Me.grpFumeCupboardData.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgFumeCupboardDataFilterLeft, Me.lcgFumeCupboardDataFilterMiddle, Me.lcgFumeCupboardDataFilterRight})
        Me.grpFumeCupboardData.Location = New System.Drawing.Point(0, 230)
        Me.grpFumeCupboardData.Name = "grpFumeCupboardData"
        Me.grpFumeCupboardData.Size = New System.Drawing.Size(1632, 477)
        Me.grpFumeCupboardData.Text = "Abzugsdaten"
        '
        'lcgFumeCupboardDataFilterLeft
        '
        Me.lcgFumeCupboardDataFilterLeft.CustomizationFormText = "Anzahl"
        Me.lcgFumeCupboardDataFilterLeft.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciCompleteShutOff, Me.lciDiversityControl, Me.lciQuantity, Me.lciSupplyExtractAirTypes, Me.lciControllerTypes, Me.lciVolumeflowType, Me.lciConnectionType, Me.lciAirSupplyExtractPart, Me.lciVRed, Me.lciVinc, Me.lciAirSupplyExtractPartVInc, Me.lciAirSupplyExtractPartVRed, Me.lciCompleteShutOffInfo})
        Me.lcgFumeCupboardDataFilterLeft.Location = New System.Drawing.Point(0, 0)
        Me.lcgFumeCupboardDataFilterLeft.Name = "lcgFumeCupboardDataFilterLeft"
        Me.lcgFumeCupboardDataFilterLeft.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 4, 4)
        Me.lcgFumeCupboardDataFilterLeft.Size = New System.Drawing.Size(341, 427)
        Me.lcgFumeCupboardDataFilterLeft.Text = "Anzahl"
        Me.lcgFumeCupboardDataFilterLeft.TextVisible = False
        '
        'lciCompleteShutOff
        '
        Me.lciCompleteShutOff.AllowHtmlStringInCaption = True
        Me.lciCompleteShutOff.AppearanceItemCaption.Options.UseTextOptions = True
        Me.lciCompleteShutOff.AppearanceItemCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lciCompleteShutOff.Control = Me.chkCompleteShutOff
        Me.lciCompleteShutOff.CustomizationFormText = "lciCompleteShutOff"
        Me.lciCompleteShutOff.Location = New System.Drawing.Point(0, 281)
        Me.lciCompleteShutOff.MaxSize = New System.Drawing.Size(0, 37)
        Me.lciCompleteShutOff.MinSize = New System.Drawing.Size(329, 37)
        Me.lciCompleteShutOff.Name = "lciCompleteShutOff"
        Me.lciCompleteShutOff.Size = New System.Drawing.Size(329, 37)
        Me.lciCompleteShutOff.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciCompleteShutOff.Text = "Vollabsperrung<br>mit Umbruch"
        Me.lciCompleteShutOff.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCompleteShutOff.TextVisible = False
        '
        'lciDiversityControl
        '
        Me.lciDiversityControl.Control = Me.chkDiversityControl
        Me.lciDiversityControl.CustomizationFormText = "LayoutControlItem11"
        Me.lciDiversityControl.Location = New System.Drawing.Point(0, 383)
        Me.lciDiversityControl.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciDiversityControl.MinSize = New System.Drawing.Size(329, 30)
        Me.lciDiversityControl.Name = "lciSimultaneousnessControl"
        Me.lciDiversityControl.Size = New System.Drawing.Size(329, 30)
        Me.lciDiversityControl.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDiversityControl.Text = "Gleichzeitigkeit"
        Me.lciDiversityControl.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDiversityControl.TextVisible = False
        '
        'lciQuantity
        '
        Me.lciQuantity.Control = Me.inpQuantity
        Me.lciQuantity.CustomizationFormText = "lciCount"
        Me.lciQuantity.Location = New System.Drawing.Point(0, 120)
        Me.lciQuantity.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciQuantity.MinSize = New System.Drawing.Size(329, 30)
        Me.lciQuantity.Name = "lciCount"
        Me.lciQuantity.Size = New System.Drawing.Size(329, 30)
        Me.lciQuantity.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciQuantity.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciQuantity.TextSize = New System.Drawing.Size(162, 16)
        Me.lciQuantity.TextToControlDistance = 5
        '
        'lciSupplyExtractAirTypes
        '
        Me.lciSupplyExtractAirTypes.Control = Me.lueSupplyExtractAirTypes
        Me.lciSupplyExtractAirTypes.CustomizationFormText = "lciSupplyExtractAirTypes"
        Me.lciSupplyExtractAirTypes.Location = New System.Drawing.Point(0, 0)
        Me.lciSupplyExtractAirTypes.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciSupplyExtractAirTypes.MinSize = New System.Drawing.Size(329, 30)
        Me.lciSupplyExtractAirTypes.Name = "lciSupplyExtractAirTypes"
        Me.lciSupplyExtractAirTypes.Size = New System.Drawing.Size(329, 30)
        Me.lciSupplyExtractAirTypes.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSupplyExtractAirTypes.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciSupplyExtractAirTypes.TextSize = New System.Drawing.Size(168, 16)
        Me.lciSupplyExtractAirTypes.TextToControlDistance = 5
        '
        'lciControllerTypes
        '
        Me.lciControllerTypes.Control = Me.lueControllerTypes
        Me.lciControllerTypes.CustomizationFormText = "lciControllerType"
        Me.lciControllerTypes.Location = New System.Drawing.Point(0, 30)
        Me.lciControllerTypes.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciControllerTypes.MinSize = New System.Drawing.Size(329, 30)
        Me.lciControllerTypes.Name = "lciControllerType"
        Me.lciControllerTypes.Size = New System.Drawing.Size(329, 30)
        Me.lciControllerTypes.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControllerTypes.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciControllerTypes.TextSize = New System.Drawing.Size(168, 16)
        Me.lciControllerTypes.TextToControlDistance = 5
        '
        'lciVolumeflowType
        '
        Me.lciVolumeflowType.Control = Me.lueVolumeflowType
        Me.lciVolumeflowType.CustomizationFormText = "lciVolumeflowType"
        Me.lciVolumeflowType.Location = New System.Drawing.Point(0, 60)
        Me.lciVolumeflowType.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciVolumeflowType.MinSize = New System.Drawing.Size(329, 30)
        Me.lciVolumeflowType.Name = "lciVolumeflowType"
        Me.lciVolumeflowType.Size = New System.Drawing.Size(329, 30)
        Me.lciVolumeflowType.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciVolumeflowType.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciVolumeflowType.TextSize = New System.Drawing.Size(168, 16)
        Me.lciVolumeflowType.TextToControlDistance = 5
        '
        'lciConnectionType
        '
        Me.lciConnectionType.Control = Me.lueConnectionType
        Me.lciConnectionType.CustomizationFormText = "lciConnectionType"
        Me.lciConnectionType.Location = New System.Drawing.Point(0, 90)
        Me.lciConnectionType.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciConnectionType.MinSize = New System.Drawing.Size(329, 30)
        Me.lciConnectionType.Name = "lciConnectionType"
        Me.lciConnectionType.Size = New System.Drawing.Size(329, 30)
        Me.lciConnectionType.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciConnectionType.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciConnectionType.TextSize = New System.Drawing.Size(168, 16)
        Me.lciConnectionType.TextToControlDistance = 5
        '
        'lciAirSupplyExtractPart
        '
        Me.lciAirSupplyExtractPart.Control = Me.inpAirSupplyExtractPart
        Me.lciAirSupplyExtractPart.CustomizationFormText = "lciAirExtractPart"
        Me.lciAirSupplyExtractPart.Location = New System.Drawing.Point(0, 150)
        Me.lciAirSupplyExtractPart.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciAirSupplyExtractPart.MinSize = New System.Drawing.Size(329, 30)
        Me.lciAirSupplyExtractPart.Name = "lciAirSupplyExtractPart"
        Me.lciAirSupplyExtractPart.Size = New System.Drawing.Size(329, 30)
        Me.lciAirSupplyExtractPart.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAirSupplyExtractPart.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciAirSupplyExtractPart.TextSize = New System.Drawing.Size(162, 16)
        Me.lciAirSupplyExtractPart.TextToControlDistance = 5
        '
        'lciVRed
        '
        Me.lciVRed.AllowHtmlStringInCaption = True
        Me.lciVRed.AppearanceItemCaption.Options.UseTextOptions = True
        Me.lciVRed.AppearanceItemCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lciVRed.Control = Me.chkVRed
        Me.lciVRed.CustomizationFormText = "lciVRed"
        Me.lciVRed.Location = New System.Drawing.Point(0, 346)
        Me.lciVRed.MaxSize = New System.Drawing.Size(0, 37)
        Me.lciVRed.MinSize = New System.Drawing.Size(329, 37)
        Me.lciVRed.Name = "lciVRed"
        Me.lciVRed.Size = New System.Drawing.Size(329, 37)
        Me.lciVRed.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciVRed.Text = "Reduzierter Betrieb bei <br> laufendem Betrieb möglich"
        Me.lciVRed.TextSize = New System.Drawing.Size(0, 0)
        Me.lciVRed.TextVisible = False
        '
        'lciVinc
        '
        Me.lciVinc.AllowHtmlStringInCaption = True
        Me.lciVinc.AppearanceItemCaption.Options.UseTextOptions = True
        Me.lciVinc.AppearanceItemCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lciVinc.Control = Me.chkVInc
        Me.lciVinc.CustomizationFormText = "Erhöhter Betrieb bei <br> laufendem Betrieb möglich"
        Me.lciVinc.Location = New System.Drawing.Point(0, 318)
        Me.lciVinc.Name = "lciVinc"
        Me.lciVinc.Size = New System.Drawing.Size(329, 28)
        Me.lciVinc.Text = "Erhöhter Betrieb bei <br> laufendem Betrieb möglich"
        Me.lciVinc.TextSize = New System.Drawing.Size(0, 0)
        Me.lciVinc.TextVisible = False
        '
        'lciAirSupplyExtractPartVInc
        '
        Me.lciAirSupplyExtractPartVInc.Control = Me.inpAirSupplyExtractPartVInc
        Me.lciAirSupplyExtractPartVInc.CustomizationFormText = "lciAirSupplyExtractPartVInc"
        Me.lciAirSupplyExtractPartVInc.Location = New System.Drawing.Point(0, 214)
        Me.lciAirSupplyExtractPartVInc.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciAirSupplyExtractPartVInc.MinSize = New System.Drawing.Size(329, 30)
        Me.lciAirSupplyExtractPartVInc.Name = "lciAirSupplyExtractPartVInc"
        Me.lciAirSupplyExtractPartVInc.Size = New System.Drawing.Size(329, 30)
        Me.lciAirSupplyExtractPartVInc.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAirSupplyExtractPartVInc.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciAirSupplyExtractPartVInc.TextSize = New System.Drawing.Size(162, 16)
        Me.lciAirSupplyExtractPartVInc.TextToControlDistance = 5
        '
        'lciAirSupplyExtractPartVRed
        '
        Me.lciAirSupplyExtractPartVRed.Control = Me.inpAirSupplyExtractPartVRed
        Me.lciAirSupplyExtractPartVRed.CustomizationFormText = "lciAirSupplyExtractPartVRed"
        Me.lciAirSupplyExtractPartVRed.Location = New System.Drawing.Point(0, 180)
        Me.lciAirSupplyExtractPartVRed.Name = "lciAirSupplyExtractPartVRed"
        Me.lciAirSupplyExtractPartVRed.Size = New System.Drawing.Size(329, 34)
        Me.lciAirSupplyExtractPartVRed.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciAirSupplyExtractPartVRed.TextSize = New System.Drawing.Size(162, 16)
        Me.lciAirSupplyExtractPartVRed.TextToControlDistance = 5
        '
        'lciCompleteShutOffInfo
        '
        Me.lciCompleteShutOffInfo.Control = Me.pedInfoCompleteShutOff
        Me.lciCompleteShutOffInfo.ControlAlignment = System.Drawing.ContentAlignment.TopRight
        Me.lciCompleteShutOffInfo.CustomizationFormText = "LayoutControlItem1"
        Me.lciCompleteShutOffInfo.Location = New System.Drawing.Point(0, 244)
        Me.lciCompleteShutOffInfo.MaxSize = New System.Drawing.Size(28, 37)
        Me.lciCompleteShutOffInfo.MinSize = New System.Drawing.Size(28, 37)
        Me.lciCompleteShutOffInfo.Name = "lciCompleteShutOffInfo"
        Me.lciCompleteShutOffInfo.Size = New System.Drawing.Size(329, 37)
        Me.lciCompleteShutOffInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciCompleteShutOffInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCompleteShutOffInfo.TextVisible = False
        '
        'lcgFumeCupboardDataFilterMiddle
        '
        Me.lcgFumeCupboardDataFilterMiddle.CustomizationFormText = "ArtenUndBedienteile"
        Me.lcgFumeCupboardDataFilterMiddle.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciDeviceFunctions, Me.lciControlPanels, Me.lciPaValue, Me.lciAdditionalFunctions, Me.lciControlComponent, Me.lciControlPanelAdapter, Me.lciExtItemSelection, Me.lciExtItemText})
        Me.lcgFumeCupboardDataFilterMiddle.Location = New System.Drawing.Point(341, 0)
        Me.lcgFumeCupboardDataFilterMiddle.Name = "lcgFumeCupboardDataFilterMiddle"
        Me.lcgFumeCupboardDataFilterMiddle.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 4, 4)
        Me.lcgFumeCupboardDataFilterMiddle.Size = New System.Drawing.Size(651, 427)
        Me.lcgFumeCupboardDataFilterMiddle.Text = "ArtenUndBedienteile"
        Me.lcgFumeCupboardDataFilterMiddle.TextVisible = False
        '
        'lciDeviceFunctions
        '
        Me.lciDeviceFunctions.Control = Me.lueDeviceFunctions
        Me.lciDeviceFunctions.CustomizationFormText = "lciDeviceFunctions"
        Me.lciDeviceFunctions.Location = New System.Drawing.Point(0, 30)
        Me.lciDeviceFunctions.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciDeviceFunctions.MinSize = New System.Drawing.Size(233, 30)
        Me.lciDeviceFunctions.Name = "lciDeviceFunctions"
        Me.lciDeviceFunctions.Size = New System.Drawing.Size(639, 30)
        Me.lciDeviceFunctions.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDeviceFunctions.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDeviceFunctions.TextSize = New System.Drawing.Size(140, 16)
        Me.lciDeviceFunctions.TextToControlDistance = 5
        '
        'lciControlPanels
        '
        Me.lciControlPanels.Control = Me.lueControlPanels
        Me.lciControlPanels.CustomizationFormText = "lciControlPanels"
        Me.lciControlPanels.Location = New System.Drawing.Point(0, 90)
        Me.lciControlPanels.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciControlPanels.MinSize = New System.Drawing.Size(58, 30)
        Me.lciControlPanels.Name = "lciControlPanels"
        Me.lciControlPanels.Size = New System.Drawing.Size(639, 30)
        Me.lciControlPanels.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControlPanels.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciControlPanels.TextSize = New System.Drawing.Size(140, 16)
        Me.lciControlPanels.TextToControlDistance = 5
        '
        'lciPaValue
        '
        Me.lciPaValue.AllowHtmlStringInCaption = True
        Me.lciPaValue.Control = Me.inpPaValue
        Me.lciPaValue.CustomizationFormText = "lciPaValue"
        Me.lciPaValue.Location = New System.Drawing.Point(0, 146)
        Me.lciPaValue.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciPaValue.MinSize = New System.Drawing.Size(1, 30)
        Me.lciPaValue.Name = "lciPaValue"
        Me.lciPaValue.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lciPaValue.Size = New System.Drawing.Size(639, 30)
        Me.lciPaValue.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciPaValue.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciPaValue.TextSize = New System.Drawing.Size(139, 16)
        Me.lciPaValue.TextToControlDistance = 3
        '
        'lciAdditionalFunctions
        '
        Me.lciAdditionalFunctions.Control = Me.lueAdditionalFunctions
        Me.lciAdditionalFunctions.CustomizationFormText = "lciAdditionalFunctions"
        Me.lciAdditionalFunctions.Location = New System.Drawing.Point(0, 60)
        Me.lciAdditionalFunctions.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciAdditionalFunctions.MinSize = New System.Drawing.Size(233, 30)
        Me.lciAdditionalFunctions.Name = "lciAdditionalFunctions"
        Me.lciAdditionalFunctions.Size = New System.Drawing.Size(639, 30)
        Me.lciAdditionalFunctions.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAdditionalFunctions.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciAdditionalFunctions.TextSize = New System.Drawing.Size(140, 16)
        Me.lciAdditionalFunctions.TextToControlDistance = 5
        '
        'lciControlComponent
        '
        Me.lciControlComponent.Control = Me.lueControlComponents
        Me.lciControlComponent.CustomizationFormText = "lciControlComponent"
        Me.lciControlComponent.Location = New System.Drawing.Point(0, 0)
        Me.lciControlComponent.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciControlComponent.MinSize = New System.Drawing.Size(233, 30)
        Me.lciControlComponent.Name = "lciControlComponent"
        Me.lciControlComponent.Size = New System.Drawing.Size(639, 30)
        Me.lciControlComponent.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControlComponent.Text = "lciControlComponents"
        Me.lciControlComponent.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciControlComponent.TextSize = New System.Drawing.Size(140, 16)
        Me.lciControlComponent.TextToControlDistance = 5
        '
        'lciControlPanelAdapter
        '
        Me.lciControlPanelAdapter.Control = Me.lueControlPanelAdapter
        Me.lciControlPanelAdapter.CustomizationFormText = "lciControlPanelAdapter"
        Me.lciControlPanelAdapter.Location = New System.Drawing.Point(0, 120)
        Me.lciControlPanelAdapter.Name = "lciControlPanelAdapter"
        Me.lciControlPanelAdapter.Size = New System.Drawing.Size(639, 26)
        Me.lciControlPanelAdapter.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciControlPanelAdapter.TextSize = New System.Drawing.Size(140, 16)
        Me.lciControlPanelAdapter.TextToControlDistance = 5
        '
        'lciExtItemSelection
        '
        Me.lciExtItemSelection.Control = Me.lueExtItemSelection
        Me.lciExtItemSelection.CustomizationFormText = "lciExtItemSelection"
        Me.lciExtItemSelection.Location = New System.Drawing.Point(0, 176)
        Me.lciExtItemSelection.Name = "lciExtItemSelection"
        Me.lciExtItemSelection.Size = New System.Drawing.Size(639, 26)
        Me.lciExtItemSelection.TextSize = New System.Drawing.Size(110, 16)
        '
        'lciExtItemText
        '
        Me.lciExtItemText.AllowHtmlStringInCaption = True
        Me.lciExtItemText.Control = Me.txtExtItem
        Me.lciExtItemText.CustomizationFormText = "lciExtItemText"
        Me.lciExtItemText.Location = New System.Drawing.Point(0, 202)
        Me.lciExtItemText.Name = "lciExtItemText"
        Me.lciExtItemText.Size = New System.Drawing.Size(639, 211)
        Me.lciExtItemText.TextSize = New System.Drawing.Size(110, 16)
        '
        'lcgFumeCupboardDataFilterRight
        '
        Me.lcgFumeCupboardDataFilterRight.CustomizationFormText = "LayoutControlGroup3"
        Me.lcgFumeCupboardDataFilterRight.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciVolumeflowStandby, Me.lciVolumeflowEmerge, Me.lciVolumeflow1, Me.lciVolumeflow2, Me.lciVolumeflow3})
        Me.lcgFumeCupboardDataFilterRight.Location = New System.Drawing.Point(992, 0)
        Me.lcgFumeCupboardDataFilterRight.Name = "lcgFumeCupboardDataFilterRight"
        Me.lcgFumeCupboardDataFilterRight.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 4, 4)
        Me.lcgFumeCupboardDataFilterRight.Size = New System.Drawing.Size(616, 427)
        Me.lcgFumeCupboardDataFilterRight.Text = "Eingabe der Volumenströme"
        Me.lcgFumeCupboardDataFilterRight.TextVisible = False
        '
        'lciVolumeflowStandby
        '
        Me.lciVolumeflowStandby.AllowHtmlStringInCaption = True
        Me.lciVolumeflowStandby.Control = Me.inpVolumeflowStandby
        Me.lciVolumeflowStandby.CustomizationFormText = "LayoutControlItem8"
        Me.lciVolumeflowStandby.Location = New System.Drawing.Point(0, 90)
        Me.lciVolumeflowStandby.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciVolumeflowStandby.MinSize = New System.Drawing.Size(233, 30)
        Me.lciVolumeflowStandby.Name = "lciVolumeflowStandby"
        Me.lciVolumeflowStandby.Size = New System.Drawing.Size(604, 30)
        Me.lciVolumeflowStandby.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciVolumeflowStandby.Text = "V standby"
        Me.lciVolumeflowStandby.TextSize = New System.Drawing.Size(110, 16)
        '
        'lciVolumeflowEmerge
        '
        Me.lciVolumeflowEmerge.AllowHtmlStringInCaption = True
        Me.lciVolumeflowEmerge.Control = Me.inpVolumeflowEmerge
        Me.lciVolumeflowEmerge.CustomizationFormText = "LayoutControlItem9"
        Me.lciVolumeflowEmerge.Location = New System.Drawing.Point(0, 120)
        Me.lciVolumeflowEmerge.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciVolumeflowEmerge.MinSize = New System.Drawing.Size(233, 30)
        Me.lciVolumeflowEmerge.Name = "lciVolumeflowEmerge"
        Me.lciVolumeflowEmerge.Size = New System.Drawing.Size(604, 293)
        Me.lciVolumeflowEmerge.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciVolumeflowEmerge.Text = "V emerge"
        Me.lciVolumeflowEmerge.TextSize = New System.Drawing.Size(110, 16)
        '
        'lciVolumeflow1
        '
        Me.lciVolumeflow1.AllowHtmlStringInCaption = True
        Me.lciVolumeflow1.Control = Me.inpVolumeflow1
        Me.lciVolumeflow1.CustomizationFormText = "lciVolumeflow1"
        Me.lciVolumeflow1.Location = New System.Drawing.Point(0, 0)
        Me.lciVolumeflow1.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciVolumeflow1.MinSize = New System.Drawing.Size(233, 30)
        Me.lciVolumeflow1.Name = "lciVolumeflow1"
        Me.lciVolumeflow1.Size = New System.Drawing.Size(604, 30)
        Me.lciVolumeflow1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciVolumeflow1.TextSize = New System.Drawing.Size(110, 16)
        '
        'lciVolumeflow2
        '
        Me.lciVolumeflow2.AllowHtmlStringInCaption = True
        Me.lciVolumeflow2.Control = Me.inpVolumeflow2
        Me.lciVolumeflow2.CustomizationFormText = "lciVolumeflow2"
        Me.lciVolumeflow2.Location = New System.Drawing.Point(0, 30)
        Me.lciVolumeflow2.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciVolumeflow2.MinSize = New System.Drawing.Size(233, 30)
        Me.lciVolumeflow2.Name = "lciVolumeflow2"
        Me.lciVolumeflow2.Size = New System.Drawing.Size(604, 30)
        Me.lciVolumeflow2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciVolumeflow2.TextSize = New System.Drawing.Size(110, 16)
        '
        'lciVolumeflow3
        '
        Me.lciVolumeflow3.AllowHtmlStringInCaption = True
        Me.lciVolumeflow3.Control = Me.inpVolumeflow3
        Me.lciVolumeflow3.CustomizationFormText = "lciVolumeflow3"
        Me.lciVolumeflow3.Location = New System.Drawing.Point(0, 60)
        Me.lciVolumeflow3.MaxSize = New System.Drawing.Size(0, 30)
        Me.lciVolumeflow3.MinSize = New System.Drawing.Size(233, 30)
        Me.lciVolumeflow3.Name = "lciVolumeflow3"
        Me.lciVolumeflow3.Size = New System.Drawing.Size(604, 30)
        Me.lciVolumeflow3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciVolumeflow3.TextSize = New System.Drawing.Size(110, 16)
        '
        'grpFumeCupboardSelection
        '
        Me.grpFumeCupboardSelection.CustomizationFormText = "grpHeader"
        Me.grpFumeCupboardSelection.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciNewFumeCupboard, Me.lciDeleteFumeCupboard, Me.lciCopyFumeCupboard, Me.esiButtonSpacer, Me.lciRoomBalance, Me.lciFumeCupboards})
        Me.grpFumeCupboardSelection.Location = New System.Drawing.Point(0, 68)
        Me.grpFumeCupboardSelection.Name = "grpHeader"
        Me.grpFumeCupboardSelection.Size = New System.Drawing.Size(1632, 82)
        '
        'lciNewFumeCupboard
        '
        Me.lciNewFumeCupboard.Control = Me.cmdNewFumeCupboard
        Me.lciNewFumeCupboard.CustomizationFormText = "LayoutControlItem21"
        Me.lciNewFumeCupboard.Location = New System.Drawing.Point(1236, 0)
        Me.lciNewFumeCupboard.MaxSize = New System.Drawing.Size(93, 0)
        Me.lciNewFumeCupboard.MinSize = New System.Drawing.Size(93, 32)
        Me.lciNewFumeCupboard.Name = "lciNewFumeCupboard"
        Me.lciNewFumeCupboard.Size = New System.Drawing.Size(93, 32)
        Me.lciNewFumeCupboard.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciNewFumeCupboard.TextSize = New System.Drawing.Size(0, 0)
        Me.lciNewFumeCupboard.TextVisible = False
        '
        'lciDeleteFumeCupboard
        '
        Me.lciDeleteFumeCupboard.Control = Me.cmdDeleteFumeCupboard
        Me.lciDeleteFumeCupboard.CustomizationFormText = "LayoutControlItem22"
        Me.lciDeleteFumeCupboard.Location = New System.Drawing.Point(1329, 0)
        Me.lciDeleteFumeCupboard.MaxSize = New System.Drawing.Size(93, 0)
        Me.lciDeleteFumeCupboard.MinSize = New System.Drawing.Size(93, 30)
        Me.lciDeleteFumeCupboard.Name = "lciDeleteFumeCupboard"
        Me.lciDeleteFumeCupboard.Size = New System.Drawing.Size(93, 32)
        Me.lciDeleteFumeCupboard.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDeleteFumeCupboard.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDeleteFumeCupboard.TextVisible = False
        '
        'lciCopyFumeCupboard
        '
        Me.lciCopyFumeCupboard.Control = Me.cmdCopyFumeCupboard
        Me.lciCopyFumeCupboard.CustomizationFormText = "LayoutControlItem23"
        Me.lciCopyFumeCupboard.Location = New System.Drawing.Point(1422, 0)
        Me.lciCopyFumeCupboard.MaxSize = New System.Drawing.Size(93, 0)
        Me.lciCopyFumeCupboard.MinSize = New System.Drawing.Size(93, 30)
        Me.lciCopyFumeCupboard.Name = "lciCopyFumeCupboard"
        Me.lciCopyFumeCupboard.Size = New System.Drawing.Size(93, 32)
        Me.lciCopyFumeCupboard.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciCopyFumeCupboard.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCopyFumeCupboard.TextVisible = False
        '
        'esiButtonSpacer
        '
        Me.esiButtonSpacer.AllowHotTrack = False
        Me.esiButtonSpacer.CustomizationFormText = "esiButtonSpacer"
        Me.esiButtonSpacer.Location = New System.Drawing.Point(732, 0)
        Me.esiButtonSpacer.Name = "esiButtonSpacer"
        Me.esiButtonSpacer.Size = New System.Drawing.Size(504, 32)
        Me.esiButtonSpacer.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciRoomBalance
        '
        Me.lciRoomBalance.Control = Me.cmdRoomBalance
        Me.lciRoomBalance.CustomizationFormText = "LayoutControlItem1"
        Me.lciRoomBalance.Location = New System.Drawing.Point(1515, 0)
        Me.lciRoomBalance.MaxSize = New System.Drawing.Size(93, 0)
        Me.lciRoomBalance.MinSize = New System.Drawing.Size(93, 32)
        Me.lciRoomBalance.Name = "lciRoomBalance"
        Me.lciRoomBalance.Size = New System.Drawing.Size(93, 32)
        Me.lciRoomBalance.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciRoomBalance.TextSize = New System.Drawing.Size(0, 0)
        Me.lciRoomBalance.TextVisible = False
        '
        'lciFumeCupboards
        '
        Me.lciFumeCupboards.Control = Me.lueFumeCupboards
        Me.lciFumeCupboards.CustomizationFormText = "lciFumeCupboards"
        Me.lciFumeCupboards.Location = New System.Drawing.Point(0, 0)
        Me.lciFumeCupboards.Name = "lciFumeCupboards"
        Me.lciFumeCupboards.Size = New System.Drawing.Size(732, 32)
        Me.lciFumeCupboards.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciFumeCupboards.TextSize = New System.Drawing.Size(175, 16)
        Me.lciFumeCupboards.TextToControlDistance = 5
        '
        'lciVolumeflowOverview
        '
        Me.lciVolumeflowOverview.Control = Me.scpVolumeflowOverview
        Me.lciVolumeflowOverview.CustomizationFormText = "lciVolumeflowOverview"
        Me.lciVolumeflowOverview.Location = New System.Drawing.Point(0, 0)
        Me.lciVolumeflowOverview.Name = "lciVolumeflowOverview"
        Me.lciVolumeflowOverview.Size = New System.Drawing.Size(1632, 68)
        Me.lciVolumeflowOverview.TextSize = New System.Drawing.Size(0, 0)
        Me.lciVolumeflowOverview.TextVisible = False
        '
        'esiVolumeflowControllers
        '
        Me.esiVolumeflowControllers.AllowHotTrack = False
        Me.esiVolumeflowControllers.CustomizationFormText = "esiVolumeflowControllers"
        Me.esiVolumeflowControllers.Location = New System.Drawing.Point(0, 903)
        Me.esiVolumeflowControllers.Name = "esiVolumeflowControllers"
        Me.esiVolumeflowControllers.Size = New System.Drawing.Size(1632, 38)
        Me.esiVolumeflowControllers.TextSize = New System.Drawing.Size(0, 0)
        '
        'ttcFumeCupboardTips
        '
        Me.ttcFumeCupboardTips.AutoPopDelay = 3600000
        '
        'Root
        '
        Me.Root.CustomizationFormText = "Root"
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(243, 20)
        Me.Root.TextVisible = False
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Location = New System.Drawing.Point(922, 96)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(243, 20)
        Me.LayoutControl1.TabIndex = 4
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'SupplyExtractAirPanel
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "SupplyExtractAirPanel"
        Me.Size = New System.Drawing.Size(1652, 961)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.txtExtItem.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueExtItemSelection.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkVRed.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkVInc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pedInfoExternalExtractSupply.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueControlComponents.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueAdditionalFunctions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewAdditionalFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.scpVolumeflowOverview.ContentArea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scpVolumeflowOverview.ContentArea.ResumeLayout(False)
        CType(Me.lcVolumeflowOverview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcVolumeflowOverview.ResumeLayout(False)
        CType(Me.pedInfoDiversityFactor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridVolumeflowOverview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewVolumeflowOverview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgVolumeflowOverview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflowOverviewData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiDiversityFactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDiversityFactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciInfoDiversityFactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueFumeCupboards.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewFumeCupboards, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repPicFumeCupbards, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueConnectionType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueVolumeflowType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueControllerTypes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueSupplyExtractAirTypes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueDeviceFunctions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewDeviceFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pedInfoCompleteShutOff.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCustomerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDiversityControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCompleteShutOff.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpVolumeflowControllers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpVolumeflowControllers.ResumeLayout(False)
        CType(Me.lcProductDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcProductDialog.ResumeLayout(False)
        CType(Me.sccVolumeflowControllersSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sccVolumeflowControllersSplit.ResumeLayout(False)
        CType(Me.lcVolumeflowControllerLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcVolumeflowControllerLeft.ResumeLayout(False)
        CType(Me.gridVolumeflowControllers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewVolumeflowControllers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeOrdercode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgVolumeflowControllersLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflowControllersGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOrdercode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcVolumeflowControllerRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcVolumeflowControllerRight.ResumeLayout(False)
        CType(Me.lcgVolumeflowControllersRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSelectedProdukt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgVolumeflowControllersPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflowControllersSplit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueControlPanels.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewControlPanels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repPicControlPanels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueControlPanelAdapter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewControlPanelAdapter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repPicControlPanelAdapter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgFumeCupboardPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflowControllers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpFumeCupboardName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCustomerName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExternalExtractSupplyInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpFumeCupboardData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgFumeCupboardDataFilterLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCompleteShutOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDiversityControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSupplyExtractAirTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflowType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciConnectionType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAirSupplyExtractPart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVinc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAirSupplyExtractPartVInc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAirSupplyExtractPartVRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCompleteShutOffInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgFumeCupboardDataFilterMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDeviceFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControlPanels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciPaValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdditionalFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControlComponent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControlPanelAdapter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExtItemSelection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExtItemText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgFumeCupboardDataFilterRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflowStandby, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflowEmerge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflow1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflow2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflow3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpFumeCupboardSelection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciNewFumeCupboard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDeleteFumeCupboard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCopyFumeCupboard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiButtonSpacer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRoomBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFumeCupboards, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeflowOverview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiVolumeflowControllers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
