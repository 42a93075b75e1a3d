Namespace Forms
Partial Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SplashScreenManager1 As DevExpress.XtraSplashScreen.SplashScreenManager = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, Nothing, True, True)
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem4 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip5 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem5 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.bmBars = New DevExpress.XtraBars.BarManager(Me.components)
        Me.tbStandard = New DevExpress.XtraBars.Bar()
        Me.mnuFileNew = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFileOpen = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFileSave = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFilePrintStandard = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFilePrintPreviewStandard = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFilePrintProjectBalance = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuViewPartList = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuViewPartListSimple = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuViewProject = New CYSADEX.Core.Forms.CustomCheckAndDropDownButton.BarCheckAndDropDownButton()
        Me.mnuViewProduct = New CYSADEX.Core.Forms.CustomCheckAndDropDownButton.BarCheckAndDropDownButton()
        Me.mnuProjectSettingsDefaultSettings = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuProjectSettingsOverview = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuRefreshPrices = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuShowPrices = New DevExpress.XtraBars.BarCheckItem()
        Me.mnuViewSingleSelection = New DevExpress.XtraBars.BarCheckItem()
        Me.mnuHelpContent = New DevExpress.XtraBars.BarButtonItem()
        Me.tbMainMenu = New DevExpress.XtraBars.Bar()
        Me.mnuFile = New DevExpress.XtraBars.BarSubItem()
        Me.mnuFileSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFileXBIMExportAs = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFileSystemFileExportAs = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuOptions = New DevExpress.XtraBars.BarSubItem()
        Me.mnuFileSettings = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuResetOptions = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFilePrint = New DevExpress.XtraBars.BarSubItem()
        Me.mnuPageSetup = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFilePrintComments = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFilePrintSpecification = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFilePrintPreview = New DevExpress.XtraBars.BarSubItem()
        Me.mnuFilePrintPreviewComments = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFilePrintPreviewSpecification = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFileExport = New DevExpress.XtraBars.BarSubItem()
        Me.BarButtonItemDummy = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuFileExit = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuView = New DevExpress.XtraBars.BarSubItem()
        Me.mnuViewFavorites = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuViewColor = New DevExpress.XtraBars.BarSubItem()
        Me.mnuViewToolbars = New DevExpress.XtraBars.BarToolbarsListItem()
        Me.mnuViewResetLayout = New DevExpress.XtraBars.BarButtonItem()
        Me.BarEditItem3 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.mnuProject = New DevExpress.XtraBars.BarSubItem()
        Me.mnuProjectExpand = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuProjectCollapse = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuProjectInsertClassification = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuProjectInsertFreeText = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuProjectProperties = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuProjectCut = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuProjectCopy = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuProjectPaste = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuProjectDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuWizard = New DevExpress.XtraBars.BarSubItem()
        Me.mnuPricelist = New DevExpress.XtraBars.BarSubItem()
        Me.mnuProposals = New DevExpress.XtraBars.BarSubItem()
        Me.mnuProposalComment = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuProposalExport = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuQuotation = New DevExpress.XtraBars.BarSubItem()
        Me.mnuQuotationExport = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuHelp = New DevExpress.XtraBars.BarSubItem()
        Me.mnuHelpSupport = New DevExpress.XtraBars.BarSubItem()
        Me.mnuHelpSupportFileList = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuHelpUpdate = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuHelpNews = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuHelpContact = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuHelpEULA = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuHelpAbout = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuDebug = New DevExpress.XtraBars.BarSubItem()
        Me.mnuDebugProperties = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuDebugForm = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuDebugSize = New DevExpress.XtraBars.BarSubItem()
        Me.mnuDebugSize800x600 = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuDebugSize1024x768 = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuDebugTraceFile = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuInHouseMode = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuTestAutomat = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuUsePriceCache = New DevExpress.XtraBars.BarButtonItem()
        Me.BarEditItemStandardVariant = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.searchLookupEdit = New DevExpress.XtraBars.BarEditItem()
        Me.repositoryItemSearchLookUpEdit = New DevExpress.XtraEditors.Repository.RepositoryItemSearchLookUpEdit()
        Me.searchItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.repositoryItemSearchLookUpEditView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.sbStatus = New DevExpress.XtraBars.Bar()
        Me.sbVersion = New DevExpress.XtraBars.BarStaticItem()
        Me.sbStatusText = New DevExpress.XtraBars.BarStaticItem()
        Me.bdcLayout = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.dmDockPanels = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.imcDockPanels = New DevExpress.Utils.ImageCollection(Me.components)
        Me.panelContainer2 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanelProject = New DevExpress.XtraBars.Docking.DockPanel()
        Me.ControlContainerProject = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.tvwProject = New CYSADEX.Application.Controls.ProjectTree.ProjectTree()
        Me.DockPanelMain = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanelProducts = New DevExpress.XtraBars.Docking.DockPanel()
        Me.ControlContainerProducts = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.tvwProduct = New CYSADEX.Application.Controls.ProductTree.ProductTree()
        Me.DockingPanelFavorites = New DevExpress.XtraBars.Docking.DockPanel()
        Me.ControlContainer1 = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.DockPanelProperties = New DevExpress.XtraBars.Docking.DockPanel()
        Me.ControlContainerPropertyGrid = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.PropertyGridItem = New System.Windows.Forms.PropertyGrid()
        Me.mnuRAL1 = New DevExpress.XtraBars.BarSubItem()
        Me.mnuRAL = New DevExpress.XtraBars.BarSubItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemDateEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuWizardLabControl = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuWizardSilencer = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuWizardAirDiffuser = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuWizardAirWaterSystems = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarLargeButtonItem1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BarToolbarsListItem1 = New DevExpress.XtraBars.BarToolbarsListItem()
        Me.BarToolbarsListItem2 = New DevExpress.XtraBars.BarToolbarsListItem()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarToolbarsListItem3 = New DevExpress.XtraBars.BarToolbarsListItem()
        Me.BarButtonItem5 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarToolbarsListItem4 = New DevExpress.XtraBars.BarToolbarsListItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.MyLookAndFeel = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.PanelContainer = New System.Windows.Forms.Panel()
        Me.pnlProject = New CYSADEX.Core.Forms.StartupPanel()
        Me.pnlGallery = New CYSADEX.Core.Forms.ProductGalleryPanel()
        Me.pnlwizard = New CYSADEX.Core.Forms.Controls.ContentPanels.ContainerPanel()
#If VDI Then
        Me.productPanel = New CYSADEX.Core.Forms.Controls.ContentPanels.ProductPanel()
#End If
#If PROJECT_PANEL Then
        Me.pnlGlobalSettings = New CYSADEX.Core.Forms.ProjectPanel()
#End If
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.mnuFileWebShopExport = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.bmBars, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositoryItemSearchLookUpEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.searchItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositoryItemSearchLookUpEditView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bdcLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dmDockPanels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imcDockPanels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelContainer2.SuspendLayout()
        Me.DockPanelProject.SuspendLayout()
        Me.ControlContainerProject.SuspendLayout()
        Me.DockPanelMain.SuspendLayout()
        Me.DockPanelProducts.SuspendLayout()
        Me.ControlContainerProducts.SuspendLayout()
        Me.DockingPanelFavorites.SuspendLayout()
        Me.DockPanelProperties.SuspendLayout()
        Me.ControlContainerPropertyGrid.SuspendLayout()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelContainer.SuspendLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bmBars
        '
        Me.bmBars.AllowCustomization = False
        Me.bmBars.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.tbStandard, Me.tbMainMenu, Me.sbStatus})
        Me.bmBars.Controller = Me.bdcLayout
        Me.bmBars.DockControls.Add(Me.barDockControlTop)
        Me.bmBars.DockControls.Add(Me.barDockControlBottom)
        Me.bmBars.DockControls.Add(Me.barDockControlLeft)
        Me.bmBars.DockControls.Add(Me.barDockControlRight)
        Me.bmBars.DockManager = Me.dmDockPanels
        Me.bmBars.Form = Me
        Me.bmBars.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.mnuFile, Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileSettings, Me.mnuOptions, Me.mnuFilePrint, Me.mnuResetOptions, Me.mnuPageSetup, Me.mnuFileExport, Me.BarButtonItemDummy, Me.mnuFileExit, Me.mnuHelpContent, Me.mnuView, Me.mnuViewColor, Me.mnuViewProject, Me.mnuViewProduct, Me.mnuViewFavorites, Me.sbStatusText, Me.mnuDebug, Me.mnuDebugProperties, Me.mnuDebugForm, Me.mnuViewToolbars, Me.mnuWizard, Me.mnuHelp, Me.mnuHelpNews, Me.mnuRAL1, Me.mnuRAL, Me.searchLookupEdit, Me.BarStaticItem1, Me.BarEditItem1, Me.mnuDebugSize, Me.mnuDebugSize800x600, Me.mnuDebugSize1024x768, Me.BarButtonItem1, Me.mnuHelpContact, Me.mnuHelpAbout, Me.mnuWizardLabControl, Me.mnuDebugTraceFile, Me.mnuProposals, Me.mnuProposalComment, Me.mnuProposalExport, Me.mnuWizardSilencer, Me.mnuWizardAirDiffuser, Me.mnuWizardAirWaterSystems, Me.sbVersion, Me.mnuInHouseMode, Me.mnuViewPartList, Me.mnuViewPartListSimple, Me.mnuViewResetLayout, Me.mnuFilePrintPreview, Me.mnuFilePrintStandard, Me.mnuFilePrintComments, Me.mnuFilePrintSpecification, Me.mnuFilePrintPreviewStandard, Me.mnuFilePrintProjectBalance, Me.mnuFilePrintPreviewComments, Me.mnuFilePrintPreviewSpecification, Me.mnuProjectSettingsDefaultSettings, Me.mnuProjectSettingsOverview, Me.mnuTestAutomat, Me.mnuHelpUpdate, Me.mnuRefreshPrices, Me.mnuProject, Me.mnuProjectExpand, Me.mnuProjectCollapse, Me.mnuProjectProperties, Me.mnuProjectCut, Me.mnuProjectCopy, Me.mnuProjectPaste, Me.mnuProjectDelete, Me.mnuProjectInsertFreeText, Me.mnuProjectInsertClassification, Me.mnuPricelist, Me.mnuUsePriceCache, Me.mnuHelpEULA, Me.BarEditItemStandardVariant, Me.BarButtonItem2, Me.BarButtonItem3, Me.BarButtonItem4, Me.BarSubItem1, Me.BarLargeButtonItem1, Me.BarToolbarsListItem1, Me.BarToolbarsListItem2, Me.BarEditItem2, Me.BarEditItem3, Me.mnuViewSingleSelection, Me.BarToolbarsListItem3, Me.mnuHelpSupport, Me.mnuHelpSupportFileList, Me.BarButtonItem5, Me.mnuQuotation, Me.mnuQuotationExport, Me.mnuFileXBIMExportAs, Me.mnuFileSystemFileExportAs, Me.BarToolbarsListItem4, Me.mnuShowPrices, Me.mnuFileWebShopExport})
        Me.bmBars.MainMenu = Me.tbMainMenu
        Me.bmBars.MaxItemId = 97
        Me.bmBars.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repositoryItemSearchLookUpEdit, Me.RepositoryItemDateEdit1, Me.RepositoryItemTextEdit1, Me.RepositoryItemSpinEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemRadioGroup1})
        Me.bmBars.ShowFullMenus = True
        Me.bmBars.StatusBar = Me.sbStatus
        '
        'tbStandard
        '
        Me.tbStandard.BarName = "Standard"
        Me.tbStandard.DockCol = 0
        Me.tbStandard.DockRow = 1
        Me.tbStandard.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.tbStandard.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileNew), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileOpen), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileSave), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintStandard, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintPreviewStandard), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintProjectBalance), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewPartList), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewPartListSimple), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.mnuViewProject, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.mnuViewProduct, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectSettingsDefaultSettings), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectSettingsOverview), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuRefreshPrices, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuShowPrices), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewSingleSelection, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelpContent)})
        Me.tbStandard.OptionsBar.AllowQuickCustomization = False
        Me.tbStandard.OptionsBar.DisableCustomization = True
        Me.tbStandard.OptionsBar.UseWholeRow = True
        Me.tbStandard.Text = "Symbolleiste"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Caption = "&Neu"
        Me.mnuFileNew.Id = 1
        Me.mnuFileNew.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.NewDocumentHS
        Me.mnuFileNew.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N)
        Me.mnuFileNew.Name = "mnuFileNew"
        ToolTipTitleItem1.Appearance.Image = Global.CYSADEX.Application.My.Resources.Resources.NewDocumentHS
        ToolTipTitleItem1.Appearance.Options.UseImage = True
        ToolTipTitleItem1.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.NewDocumentHS
        ToolTipTitleItem1.Text = "Neu"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "erstellt ein neues CYSADEX-Projekt."
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.mnuFileNew.SuperTip = SuperToolTip1
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Caption = "Ö&ffnen"
        Me.mnuFileOpen.Id = 2
        Me.mnuFileOpen.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.OpenFile
        Me.mnuFileOpen.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O)
        Me.mnuFileOpen.Name = "mnuFileOpen"
        ToolTipTitleItem2.Appearance.Image = Global.CYSADEX.Application.My.Resources.Resources.OpenFile
        ToolTipTitleItem2.Appearance.Options.UseImage = True
        ToolTipTitleItem2.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.OpenFile
        ToolTipTitleItem2.Text = "Öffnen"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "lädt ein als txpx-Datei auf Ihrem Computer " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "gespeichertes Projekt in de" &
    "n Arbeitsbereich."
        SuperToolTip2.Items.Add(ToolTipTitleItem2)
        SuperToolTip2.Items.Add(ToolTipItem2)
        Me.mnuFileOpen.SuperTip = SuperToolTip2
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Caption = "&Speichern"
        Me.mnuFileSave.Id = 3
        Me.mnuFileSave.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.saveHS
        Me.mnuFileSave.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S)
        Me.mnuFileSave.Name = "mnuFileSave"
        ToolTipTitleItem3.Appearance.Image = Global.CYSADEX.Application.My.Resources.Resources.saveHS
        ToolTipTitleItem3.Appearance.Options.UseImage = True
        ToolTipTitleItem3.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.saveHS
        ToolTipTitleItem3.Text = "Speichern"
        ToolTipItem3.LeftIndent = 6
        ToolTipItem3.Text = "speichert die Inhalte des aktiven Projektes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in eine txpx-Datei auf Ihrem " &
    "Computer."
        SuperToolTip3.Items.Add(ToolTipTitleItem3)
        SuperToolTip3.Items.Add(ToolTipItem3)
        Me.mnuFileSave.SuperTip = SuperToolTip3
        '
        'mnuFilePrintStandard
        '
        Me.mnuFilePrintStandard.Caption = "Drucken"
        Me.mnuFilePrintStandard.Id = 49
        Me.mnuFilePrintStandard.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.PrintHS
        Me.mnuFilePrintStandard.Name = "mnuFilePrintStandard"
        '
        'mnuFilePrintPreviewStandard
        '
        Me.mnuFilePrintPreviewStandard.Caption = "Seitenansicht"
        Me.mnuFilePrintPreviewStandard.Id = 52
        Me.mnuFilePrintPreviewStandard.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.PrintPreviewHS
        Me.mnuFilePrintPreviewStandard.Name = "mnuFilePrintPreviewStandard"
        '
        'mnuFilePrintProjectBalance
        '
        Me.mnuFilePrintProjectBalance.Caption = "Projekt Bilanz"
        Me.mnuFilePrintProjectBalance.Id = 55
        Me.mnuFilePrintProjectBalance.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.PrintPreviewHS
        Me.mnuFilePrintProjectBalance.Name = "mnuFilePrintProjectBalance"
        Me.mnuFilePrintProjectBalance.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'mnuViewPartList
        '
        Me.mnuViewPartList.Caption = "PartList Complex"
        Me.mnuViewPartList.Id = 47
        Me.mnuViewPartList.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.List_BulletsHS
        Me.mnuViewPartList.Name = "mnuViewPartList"
        '
        'mnuViewPartListSimple
        '
        Me.mnuViewPartListSimple.Caption = "PartList Simple"
        Me.mnuViewPartListSimple.Id = 70
        Me.mnuViewPartListSimple.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.list_bulletshs_Simple
        Me.mnuViewPartListSimple.Name = "mnuViewPartListSimple"
        '
        'mnuViewProject
        '
        Me.mnuViewProject.ActAsCheck = True
        Me.mnuViewProject.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.mnuViewProject.Caption = "Projekt&struktur"
        Me.mnuViewProject.Down = True
        Me.mnuViewProject.Id = 16
        Me.mnuViewProject.Name = "mnuViewProject"
        '
        'mnuViewProduct
        '
        Me.mnuViewProduct.ActAsCheck = True
        Me.mnuViewProduct.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.mnuViewProduct.Caption = "&Produkte"
        Me.mnuViewProduct.Down = True
        Me.mnuViewProduct.Id = 17
        Me.mnuViewProduct.MergeOrder = 1
        Me.mnuViewProduct.Name = "mnuViewProduct"
        '
        'mnuProjectSettingsDefaultSettings
        '
        Me.mnuProjectSettingsDefaultSettings.Caption = "Project settings default settings"
        Me.mnuProjectSettingsDefaultSettings.Id = 56
        Me.mnuProjectSettingsDefaultSettings.ImageOptions.Image = CType(resources.GetObject("mnuProjectSettingsDefaultSettings.ImageOptions.Image"), System.Drawing.Image)
        Me.mnuProjectSettingsDefaultSettings.Name = "mnuProjectSettingsDefaultSettings"
        Me.mnuProjectSettingsDefaultSettings.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'mnuProjectSettingsOverview
        '
        Me.mnuProjectSettingsOverview.Caption = "Project settings overview"
        Me.mnuProjectSettingsOverview.Id = 57
        Me.mnuProjectSettingsOverview.ImageOptions.Image = CType(resources.GetObject("mnuProjectSettingsOverview.ImageOptions.Image"), System.Drawing.Image)
        Me.mnuProjectSettingsOverview.Name = "mnuProjectSettingsOverview"
        Me.mnuProjectSettingsOverview.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'mnuRefreshPrices
        '
        Me.mnuRefreshPrices.Caption = "Refresh Prices"
        Me.mnuRefreshPrices.Id = 56
        Me.mnuRefreshPrices.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.Prices
        Me.mnuRefreshPrices.Name = "mnuRefreshPrices"
        ToolTipTitleItem4.Text = "Refresh Prices"
        SuperToolTip4.Items.Add(ToolTipTitleItem4)
        Me.mnuRefreshPrices.SuperTip = SuperToolTip4
        '
        'mnuShowPrices
        '
        Me.mnuShowPrices.Caption = "Show prices"
        Me.mnuShowPrices.Id = 95
        Me.mnuShowPrices.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.euro_price_tag_16x16
        Me.mnuShowPrices.Name = "mnuShowPrices"
        '
        'mnuViewSingleSelection
        '
        Me.mnuViewSingleSelection.Caption = "Single selection"
        Me.mnuViewSingleSelection.Id = 83
        Me.mnuViewSingleSelection.Name = "mnuViewSingleSelection"
        ToolTipItem4.Text = "Switch product view"
        SuperToolTip5.Items.Add(ToolTipItem4)
        Me.mnuViewSingleSelection.SuperTip = SuperToolTip5
        '
        'mnuHelpContent
        '
        Me.mnuHelpContent.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.mnuHelpContent.Caption = "&Inhalt"
        Me.mnuHelpContent.Id = 11
        Me.mnuHelpContent.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.Help
        Me.mnuHelpContent.MergeOrder = 99
        Me.mnuHelpContent.Name = "mnuHelpContent"
        '
        'tbMainMenu
        '
        Me.tbMainMenu.BarName = "Main menu"
        Me.tbMainMenu.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Top
        Me.tbMainMenu.DockCol = 0
        Me.tbMainMenu.DockRow = 0
        Me.tbMainMenu.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.tbMainMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFile), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuView), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProject), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuWizard), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuPricelist), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProposals), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuQuotation), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelp), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDebug, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BarEditItemStandardVariant), New DevExpress.XtraBars.LinkPersistInfo(Me.searchLookupEdit)})
        Me.tbMainMenu.OptionsBar.AllowQuickCustomization = False
        Me.tbMainMenu.OptionsBar.MultiLine = True
        Me.tbMainMenu.OptionsBar.UseWholeRow = True
        Me.tbMainMenu.Text = "Main menu"
        '
        'mnuFile
        '
        Me.mnuFile.Caption = "&Datei"
        Me.mnuFile.Id = 0
        Me.mnuFile.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileNew), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileOpen), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileSave), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileSaveAs), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileXBIMExportAs, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileSystemFileExportAs), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileWebShopExport), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuOptions, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrint, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintPreview), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileExport), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileExit, True)})
        Me.mnuFile.MergeType = DevExpress.XtraBars.BarMenuMerge.MergeItems
        Me.mnuFile.Name = "mnuFile"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Caption = "Speichern &unter ..."
        Me.mnuFileSaveAs.Id = 4
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        '
        'mnuFileXBIMExportAs
        '
        Me.mnuFileXBIMExportAs.Caption = "X-BIM Export ..."
        Me.mnuFileXBIMExportAs.Enabled = False
        Me.mnuFileXBIMExportAs.Id = 92
        Me.mnuFileXBIMExportAs.Name = "mnuFileXBIMExportAs"
        '
        'mnuFileSystemFileExportAs
        '
        Me.mnuFileSystemFileExportAs.Caption = "System XML Export ..."
        Me.mnuFileSystemFileExportAs.Enabled = False
        Me.mnuFileSystemFileExportAs.Id = 9112
        Me.mnuFileSystemFileExportAs.Name = "mnuFileSystemFileExportAs"
        '
        'mnuOptions
        '
        Me.mnuOptions.Caption = "Options"
        Me.mnuOptions.Id = 12
        Me.mnuOptions.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFileSettings), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuResetOptions)})
        Me.mnuOptions.Name = "mnuOptions"
        '
        'mnuFileSettings
        '
        Me.mnuFileSettings.Caption = "&Einstellungen ..."
        Me.mnuFileSettings.Id = 5
        Me.mnuFileSettings.Name = "mnuFileSettings"
        '
        'mnuResetOptions
        '
        Me.mnuResetOptions.Caption = "ResetOptions"
        Me.mnuResetOptions.Id = 71
        Me.mnuResetOptions.Name = "mnuResetOptions"
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Caption = "&Drucken ..."
        Me.mnuFilePrint.Id = 6
        Me.mnuFilePrint.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuPageSetup), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintStandard), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintComments), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintSpecification), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintProjectBalance)})
        Me.mnuFilePrint.MergeOrder = 2
        Me.mnuFilePrint.Name = "mnuFilePrint"
        '
        'mnuPageSetup
        '
        Me.mnuPageSetup.Caption = "Seite einrichten ..."
        Me.mnuPageSetup.Id = 7
        Me.mnuPageSetup.Name = "mnuPageSetup"
        Me.mnuPageSetup.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'mnuFilePrintComments
        '
        Me.mnuFilePrintComments.Caption = "mit Kommentaren"
        Me.mnuFilePrintComments.Id = 50
        Me.mnuFilePrintComments.Name = "mnuFilePrintComments"
        '
        'mnuFilePrintSpecification
        '
        Me.mnuFilePrintSpecification.Caption = "Ausschreibungstexte"
        Me.mnuFilePrintSpecification.Id = 51
        Me.mnuFilePrintSpecification.Name = "mnuFilePrintSpecification"
        '
        'mnuFilePrintPreview
        '
        Me.mnuFilePrintPreview.Caption = "Seitenansicht"
        Me.mnuFilePrintPreview.Id = 48
        Me.mnuFilePrintPreview.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintPreviewStandard), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintPreviewComments), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintPreviewSpecification), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFilePrintProjectBalance)})
        Me.mnuFilePrintPreview.Name = "mnuFilePrintPreview"
        '
        'mnuFilePrintPreviewComments
        '
        Me.mnuFilePrintPreviewComments.Caption = "mit Kommentaren"
        Me.mnuFilePrintPreviewComments.Id = 53
        Me.mnuFilePrintPreviewComments.Name = "mnuFilePrintPreviewComments"
        '
        'mnuFilePrintPreviewSpecification
        '
        Me.mnuFilePrintPreviewSpecification.Caption = "Ausschreibungstexte"
        Me.mnuFilePrintPreviewSpecification.Id = 58
        Me.mnuFilePrintPreviewSpecification.Name = "mnuFilePrintPreviewSpecification"
        '
        'mnuFileExport
        '
        Me.mnuFileExport.Caption = "E&xport ..."
        Me.mnuFileExport.Enabled = False
        Me.mnuFileExport.Id = 8
        Me.mnuFileExport.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItemDummy)})
        Me.mnuFileExport.MergeOrder = 2
        Me.mnuFileExport.Name = "mnuFileExport"
        '
        'BarButtonItemDummy
        '
        Me.BarButtonItemDummy.Caption = "Dummy"
        Me.BarButtonItemDummy.Id = 9
        Me.BarButtonItemDummy.Name = "BarButtonItemDummy"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Caption = "&Beenden"
        Me.mnuFileExit.Id = 10
        Me.mnuFileExit.MergeOrder = 2
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.ShortcutKeyDisplayString = "Alt+F4"
        '
        'mnuView
        '
        Me.mnuView.Caption = "&Ansicht"
        Me.mnuView.Id = 14
        Me.mnuView.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewProject), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewProduct), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.mnuViewFavorites, False), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewPartListSimple, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewPartList), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewColor), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewSingleSelection, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectSettingsDefaultSettings, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectSettingsOverview), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewToolbars, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuViewResetLayout), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarEditItem3, "", False, True, False, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.mnuView.MergeOrder = 2
        Me.mnuView.MergeType = DevExpress.XtraBars.BarMenuMerge.MergeItems
        Me.mnuView.Name = "mnuView"
        '
        'mnuViewFavorites
        '
        Me.mnuViewFavorites.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.mnuViewFavorites.Caption = "&Favoriten"
        Me.mnuViewFavorites.Down = True
        Me.mnuViewFavorites.Id = 18
        Me.mnuViewFavorites.MergeOrder = 2
        Me.mnuViewFavorites.Name = "mnuViewFavorites"
        '
        'mnuViewColor
        '
        Me.mnuViewColor.Caption = "Farbschema"
        Me.mnuViewColor.Id = 15
        Me.mnuViewColor.MergeOrder = 10
        Me.mnuViewColor.Name = "mnuViewColor"
        '
        'mnuViewToolbars
        '
        Me.mnuViewToolbars.Caption = "mnuViewToolbars"
        Me.mnuViewToolbars.Id = 23
        Me.mnuViewToolbars.MergeOrder = 11
        Me.mnuViewToolbars.Name = "mnuViewToolbars"
        '
        'mnuViewResetLayout
        '
        Me.mnuViewResetLayout.Caption = "Reset layout"
        Me.mnuViewResetLayout.Id = 72
        Me.mnuViewResetLayout.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.DeleteHS
        Me.mnuViewResetLayout.Name = "mnuViewResetLayout"
        '
        'BarEditItem3
        '
        Me.BarEditItem3.Caption = "BarEditItem3"
        Me.BarEditItem3.Edit = Me.RepositoryItemRadioGroup1
        Me.BarEditItem3.Id = 82
        Me.BarEditItem3.Name = "BarEditItem3"
        '
        'RepositoryItemRadioGroup1
        '
        Me.RepositoryItemRadioGroup1.Name = "RepositoryItemRadioGroup1"
        '
        'mnuProject
        '
        Me.mnuProject.Caption = "Project"
        Me.mnuProject.Id = 57
        Me.mnuProject.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectExpand), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectCollapse), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectInsertClassification, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectInsertFreeText), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectProperties, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectCut, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectCopy), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectPaste), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProjectDelete, True)})
        Me.mnuProject.Name = "mnuProject"
        '
        'mnuProjectExpand
        '
        Me.mnuProjectExpand.Caption = "Expand All"
        Me.mnuProjectExpand.Id = 58
        Me.mnuProjectExpand.Name = "mnuProjectExpand"
        '
        'mnuProjectCollapse
        '
        Me.mnuProjectCollapse.Caption = "Collapse All"
        Me.mnuProjectCollapse.Id = 59
        Me.mnuProjectCollapse.Name = "mnuProjectCollapse"
        '
        'mnuProjectInsertClassification
        '
        Me.mnuProjectInsertClassification.Caption = "mnuProjectInsertClassification"
        Me.mnuProjectInsertClassification.Id = 67
        Me.mnuProjectInsertClassification.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.NewFolderHS
        Me.mnuProjectInsertClassification.Name = "mnuProjectInsertClassification"
        '
        'mnuProjectInsertFreeText
        '
        Me.mnuProjectInsertFreeText.Caption = "mnuProjectInsertFreeText"
        Me.mnuProjectInsertFreeText.Id = 66
        Me.mnuProjectInsertFreeText.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.NewCardHS
        Me.mnuProjectInsertFreeText.Name = "mnuProjectInsertFreeText"
        '
        'mnuProjectProperties
        '
        Me.mnuProjectProperties.Caption = "Properties"
        Me.mnuProjectProperties.Id = 60
        Me.mnuProjectProperties.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.Properties
        Me.mnuProjectProperties.Name = "mnuProjectProperties"
        '
        'mnuProjectCut
        '
        Me.mnuProjectCut.Caption = "Cut"
        Me.mnuProjectCut.Id = 61
        Me.mnuProjectCut.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.CutHS
        Me.mnuProjectCut.Name = "mnuProjectCut"
        '
        'mnuProjectCopy
        '
        Me.mnuProjectCopy.Caption = "Copy"
        Me.mnuProjectCopy.Id = 62
        Me.mnuProjectCopy.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.CopyHS
        Me.mnuProjectCopy.Name = "mnuProjectCopy"
        '
        'mnuProjectPaste
        '
        Me.mnuProjectPaste.Caption = "Paste"
        Me.mnuProjectPaste.Id = 63
        Me.mnuProjectPaste.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.PasteHS
        Me.mnuProjectPaste.Name = "mnuProjectPaste"
        '
        'mnuProjectDelete
        '
        Me.mnuProjectDelete.Caption = "Delete"
        Me.mnuProjectDelete.Id = 64
        Me.mnuProjectDelete.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.DeleteHS
        Me.mnuProjectDelete.Name = "mnuProjectDelete"
        '
        'mnuWizard
        '
        Me.mnuWizard.Caption = "Assistenten"
        Me.mnuWizard.Id = 24
        Me.mnuWizard.MergeOrder = 3
        Me.mnuWizard.Name = "mnuWizard"
        '
        'mnuPricelist
        '
        Me.mnuPricelist.Caption = "Pricelist"
        Me.mnuPricelist.Id = 68
        Me.mnuPricelist.Name = "mnuPricelist"
        Me.mnuPricelist.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'mnuProposals
        '
        Me.mnuProposals.Caption = "Proposals"
        Me.mnuProposals.Enabled = False
        Me.mnuProposals.Id = 40
        Me.mnuProposals.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProposalComment), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProposalExport)})
        Me.mnuProposals.Name = "mnuProposals"
        Me.mnuProposals.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'mnuProposalComment
        '
        Me.mnuProposalComment.Caption = "Proposal text"
        Me.mnuProposalComment.Id = 41
        Me.mnuProposalComment.Name = "mnuProposalComment"
        '
        'mnuProposalExport
        '
        Me.mnuProposalExport.Caption = "Write to the LN file"
        Me.mnuProposalExport.Id = 42
        Me.mnuProposalExport.Name = "mnuProposalExport"
        '
        'mnuQuotation
        '
        Me.mnuQuotation.Caption = "Quotation"
        Me.mnuQuotation.Enabled = False
        Me.mnuQuotation.Id = 89
        Me.mnuQuotation.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuQuotationExport)})
        Me.mnuQuotation.Name = "mnuQuotation"
        Me.mnuQuotation.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'mnuQuotationExport
        '
        Me.mnuQuotationExport.Caption = "Export"
        Me.mnuQuotationExport.Id = 90
        Me.mnuQuotationExport.Name = "mnuQuotationExport"
        '
        'mnuHelp
        '
        Me.mnuHelp.Caption = "&?"
        Me.mnuHelp.Id = 25
        Me.mnuHelp.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelpContent), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelpSupport, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelpUpdate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelpNews), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelpContact), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelpEULA), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelpAbout, True)})
        Me.mnuHelp.MergeOrder = 4
        Me.mnuHelp.Name = "mnuHelp"
        '
        'mnuHelpSupport
        '
        Me.mnuHelpSupport.Caption = "Support Tools"
        Me.mnuHelpSupport.Id = 84
        Me.mnuHelpSupport.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelpSupportFileList)})
        Me.mnuHelpSupport.Name = "mnuHelpSupport"
        '
        'mnuHelpSupportFileList
        '
        Me.mnuHelpSupportFileList.Caption = "File list"
        Me.mnuHelpSupportFileList.Id = 85
        Me.mnuHelpSupportFileList.Name = "mnuHelpSupportFileList"
        '
        'mnuHelpUpdate
        '
        Me.mnuHelpUpdate.Caption = "Check for Updates"
        Me.mnuHelpUpdate.Id = 55
        Me.mnuHelpUpdate.Name = "mnuHelpUpdate"
        '
        'mnuHelpNews
        '
        Me.mnuHelpNews.Caption = "&News"
        Me.mnuHelpNews.Id = 26
        Me.mnuHelpNews.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.NoteHS
        Me.mnuHelpNews.Name = "mnuHelpNews"
        '
        'mnuHelpContact
        '
        Me.mnuHelpContact.Caption = "Vertriebs&kontakt"
        Me.mnuHelpContact.Id = 36
        Me.mnuHelpContact.ImageOptions.Image = Global.CYSADEX.Application.My.Resources.Resources.Web
        Me.mnuHelpContact.Name = "mnuHelpContact"
        '
        'mnuHelpEULA
        '
        Me.mnuHelpEULA.Caption = "EULA..."
        Me.mnuHelpEULA.Id = 72
        Me.mnuHelpEULA.Name = "mnuHelpEULA"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Caption = "Info ..."
        Me.mnuHelpAbout.Id = 37
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        '
        'mnuDebug
        '
        Me.mnuDebug.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.mnuDebug.Caption = "Debug"
        Me.mnuDebug.Id = 20
        Me.mnuDebug.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDebugProperties), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDebugForm), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDebugSize), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDebugTraceFile), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuInHouseMode), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuTestAutomat), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuUsePriceCache)})
        Me.mnuDebug.MergeOrder = 99
        Me.mnuDebug.Name = "mnuDebug"
        '
        'mnuDebugProperties
        '
        Me.mnuDebugProperties.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.mnuDebugProperties.Caption = "Eigenschaften"
        Me.mnuDebugProperties.Down = True
        Me.mnuDebugProperties.Id = 21
        Me.mnuDebugProperties.Name = "mnuDebugProperties"
        '
        'mnuDebugForm
        '
        Me.mnuDebugForm.Caption = "Steuerelemente"
        Me.mnuDebugForm.Id = 22
        Me.mnuDebugForm.Name = "mnuDebugForm"
        '
        'mnuDebugSize
        '
        Me.mnuDebugSize.Caption = "Fenstergröße"
        Me.mnuDebugSize.Id = 32
        Me.mnuDebugSize.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDebugSize800x600), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDebugSize1024x768)})
        Me.mnuDebugSize.Name = "mnuDebugSize"
        '
        'mnuDebugSize800x600
        '
        Me.mnuDebugSize800x600.Caption = "800 x 600"
        Me.mnuDebugSize800x600.Id = 33
        Me.mnuDebugSize800x600.Name = "mnuDebugSize800x600"
        '
        'mnuDebugSize1024x768
        '
        Me.mnuDebugSize1024x768.Caption = "1024 x 768"
        Me.mnuDebugSize1024x768.Id = 34
        Me.mnuDebugSize1024x768.Name = "mnuDebugSize1024x768"
        '
        'mnuDebugTraceFile
        '
        Me.mnuDebugTraceFile.Caption = "Trace-Datei"
        Me.mnuDebugTraceFile.Id = 39
        Me.mnuDebugTraceFile.Name = "mnuDebugTraceFile"
        '
        'mnuInHouseMode
        '
        Me.mnuInHouseMode.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.mnuInHouseMode.Caption = "InHouse-Mode"
        Me.mnuInHouseMode.Id = 46
        Me.mnuInHouseMode.Name = "mnuInHouseMode"
        '
        'mnuTestAutomat
        '
        Me.mnuTestAutomat.Caption = "Test Automat"
        Me.mnuTestAutomat.Id = 56
        Me.mnuTestAutomat.Name = "mnuTestAutomat"
        '
        'mnuUsePriceCache
        '
        Me.mnuUsePriceCache.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.mnuUsePriceCache.Caption = "Benutze Preis-Cache"
        Me.mnuUsePriceCache.Down = True
        Me.mnuUsePriceCache.Id = 69
        Me.mnuUsePriceCache.Name = "mnuUsePriceCache"
        '
        'BarEditItemStandardVariant
        '
        Me.BarEditItemStandardVariant.Edit = Me.RepositoryItemSpinEdit1
        Me.BarEditItemStandardVariant.EditWidth = 153
        Me.BarEditItemStandardVariant.Id = 73
        Me.BarEditItemStandardVariant.Name = "BarEditItemStandardVariant"
        ToolTipItem5.Text = "Enter standard variant number."
        SuperToolTip6.Items.Add(ToolTipItem5)
        Me.BarEditItemStandardVariant.SuperTip = SuperToolTip6
        Me.BarEditItemStandardVariant.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'RepositoryItemSpinEdit1
        '
        Me.RepositoryItemSpinEdit1.AutoHeight = False
        Me.RepositoryItemSpinEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemSpinEdit1.IsFloatValue = False
        Me.RepositoryItemSpinEdit1.Mask.EditMask = "N00"
        Me.RepositoryItemSpinEdit1.Name = "RepositoryItemSpinEdit1"
        '
        'searchLookupEdit
        '
        Me.searchLookupEdit.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.searchLookupEdit.Caption = "Suchen"
        Me.searchLookupEdit.Edit = Me.repositoryItemSearchLookUpEdit
        Me.searchLookupEdit.EditWidth = 217
        Me.searchLookupEdit.Id = 29
        Me.searchLookupEdit.MergeOrder = 98
        Me.searchLookupEdit.Name = "searchLookupEdit"
        '
        'repositoryItemSearchLookUpEdit
        '
        Me.repositoryItemSearchLookUpEdit.AutoHeight = False
        Me.repositoryItemSearchLookUpEdit.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repositoryItemSearchLookUpEdit.DataSource = Me.searchItemBindingSource
        Me.repositoryItemSearchLookUpEdit.DisplayMember = "Name"
        Me.repositoryItemSearchLookUpEdit.Name = "repositoryItemSearchLookUpEdit"
        Me.repositoryItemSearchLookUpEdit.NullText = "Suchen"
        Me.repositoryItemSearchLookUpEdit.PopupSizeable = False
        Me.repositoryItemSearchLookUpEdit.PopupView = Me.repositoryItemSearchLookUpEditView
        Me.repositoryItemSearchLookUpEdit.ShowClearButton = False
        Me.repositoryItemSearchLookUpEdit.ShowFooter = False
        '
        'searchItemBindingSource
        '
        Me.searchItemBindingSource.DataSource = GetType(CYSADEX.Application.SearchItem)
        '
        'repositoryItemSearchLookUpEditView
        '
        Me.repositoryItemSearchLookUpEditView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.repositoryItemSearchLookUpEditView.Name = "repositoryItemSearchLookUpEditView"
        Me.repositoryItemSearchLookUpEditView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.repositoryItemSearchLookUpEditView.OptionsView.ShowGroupPanel = False
        '
        'sbStatus
        '
        Me.sbStatus.BarName = "Statuszeile"
        Me.sbStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.sbStatus.DockCol = 0
        Me.sbStatus.DockRow = 0
        Me.sbStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.sbStatus.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.sbVersion), New DevExpress.XtraBars.LinkPersistInfo(Me.sbStatusText)})
        Me.sbStatus.OptionsBar.AllowQuickCustomization = False
        Me.sbStatus.OptionsBar.DrawDragBorder = False
        Me.sbStatus.OptionsBar.UseWholeRow = True
        Me.sbStatus.Text = "Statuszeile"
        '
        'sbVersion
        '
        Me.sbVersion.Caption = "Version"
        Me.sbVersion.Id = 45
        Me.sbVersion.Name = "sbVersion"
        '
        'sbStatusText
        '
        Me.sbStatusText.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.sbStatusText.Caption = "CYSADEX"
        Me.sbStatusText.Id = 19
        Me.sbStatusText.Name = "sbStatusText"
        '
        'bdcLayout
        '
        Me.bdcLayout.LookAndFeel.SkinName = "Blue"
        Me.bdcLayout.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        Me.bdcLayout.PaintStyleName = "Skin"
        Me.bdcLayout.PropertiesBar.AllowLinkLighting = False
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.bmBars
        Me.barDockControlTop.Size = New System.Drawing.Size(1008, 57)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 704)
        Me.barDockControlBottom.Manager = Me.bmBars
        Me.barDockControlBottom.Size = New System.Drawing.Size(1008, 26)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 57)
        Me.barDockControlLeft.Manager = Me.bmBars
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 647)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1008, 57)
        Me.barDockControlRight.Manager = Me.bmBars
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 647)
        '
        'dmDockPanels
        '
        Me.dmDockPanels.Controller = Me.bdcLayout
        Me.dmDockPanels.Form = Me
        Me.dmDockPanels.Images = Me.imcDockPanels
        Me.dmDockPanels.MenuManager = Me.bmBars
        Me.dmDockPanels.RootPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.panelContainer2})
        Me.dmDockPanels.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl"})
        '
        'imcDockPanels
        '
        Me.imcDockPanels.ImageStream = CType(resources.GetObject("imcDockPanels.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imcDockPanels.Images.SetKeyName(0, "XSDSchema_GoToGraphViewCmd2.png")
        Me.imcDockPanels.Images.SetKeyName(1, "Properties.png")
        Me.imcDockPanels.Images.SetKeyName(2, "FavoriteStar_16x16.png")
        Me.imcDockPanels.Images.SetKeyName(3, "OrganizerHS.png")
        Me.imcDockPanels.InsertGalleryImage("charts_16x16.png", "images/chart/chartsshowlegend_16x16.png", DevExpress.Images.ImageResourceCache.Default.GetImage("images/chart/chartsshowlegend_16x16.png"), 4)
        Me.imcDockPanels.Images.SetKeyName(4, "charts_16x16.png")
        Me.imcDockPanels.InsertGalleryImage("grid_16x16.png", "images/grid/grid_16x16.png", DevExpress.Images.ImageResourceCache.Default.GetImage("images/grid/grid_16x16.png"), 5)
        Me.imcDockPanels.Images.SetKeyName(5, "grid_16x16.png")
        '
        'panelContainer2
        '
        Me.panelContainer2.Controls.Add(Me.DockPanelProject)
        Me.panelContainer2.Controls.Add(Me.DockPanelMain)
        Me.panelContainer2.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.panelContainer2.ID = New System.Guid("a04ccec4-17aa-4671-9e3f-5be2907d06d5")
        Me.panelContainer2.Location = New System.Drawing.Point(0, 57)
        Me.panelContainer2.Name = "panelContainer2"
        Me.panelContainer2.OriginalSize = New System.Drawing.Size(273, 200)
        Me.panelContainer2.Size = New System.Drawing.Size(273, 647)
        Me.panelContainer2.Text = "panelContainer2"
        '
        'DockPanelProject
        '
        Me.DockPanelProject.Controls.Add(Me.ControlContainerProject)
        Me.DockPanelProject.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.DockPanelProject.ID = New System.Guid("354fbb2e-cdbb-4773-937f-bb97910f55f1")
        Me.DockPanelProject.ImageOptions.ImageIndex = 0
        Me.DockPanelProject.Location = New System.Drawing.Point(0, 0)
        Me.DockPanelProject.Name = "DockPanelProject"
        Me.DockPanelProject.OriginalSize = New System.Drawing.Size(273, 306)
        Me.DockPanelProject.Size = New System.Drawing.Size(273, 338)
        Me.DockPanelProject.Text = "Projektstruktur"
        '
        'ControlContainerProject
        '
        Me.ControlContainerProject.Controls.Add(Me.tvwProject)
        Me.ControlContainerProject.Location = New System.Drawing.Point(4, 25)
        Me.ControlContainerProject.Name = "ControlContainerProject"
        Me.ControlContainerProject.Size = New System.Drawing.Size(264, 308)
        Me.ControlContainerProject.TabIndex = 0
        '
        'tvwProject
        '
        Me.tvwProject.DataInEditor = Nothing
        Me.tvwProject.DataSource = Nothing
        Me.tvwProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwProject.FocusedNode = Nothing
        Me.tvwProject.Location = New System.Drawing.Point(0, 0)
        Me.tvwProject.Margin = New System.Windows.Forms.Padding(4)
        Me.tvwProject.Name = "tvwProject"
        Me.tvwProject.Size = New System.Drawing.Size(264, 308)
        Me.tvwProject.TabIndex = 0
        '
        'DockPanelMain
        '
        Me.DockPanelMain.ActiveChild = Me.DockPanelProducts
        Me.DockPanelMain.Controls.Add(Me.DockPanelProducts)
        Me.DockPanelMain.Controls.Add(Me.DockingPanelFavorites)
        Me.DockPanelMain.Controls.Add(Me.DockPanelProperties)
        Me.DockPanelMain.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.DockPanelMain.ID = New System.Guid("3f9e9cc1-9b0e-492f-b3b5-9bda5749ad81")
        Me.DockPanelMain.ImageOptions.ImageIndex = 3
        Me.DockPanelMain.Location = New System.Drawing.Point(0, 338)
        Me.DockPanelMain.Name = "DockPanelMain"
        Me.DockPanelMain.OriginalSize = New System.Drawing.Size(273, 280)
        Me.DockPanelMain.Size = New System.Drawing.Size(273, 309)
        Me.DockPanelMain.Tabbed = True
        Me.DockPanelMain.Text = "panelContainer1"
        '
        'DockPanelProducts
        '
        Me.DockPanelProducts.Controls.Add(Me.ControlContainerProducts)
        Me.DockPanelProducts.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.DockPanelProducts.ID = New System.Guid("151c99d9-d18e-4ca3-ab89-a727352500a5")
        Me.DockPanelProducts.ImageOptions.ImageIndex = 3
        Me.DockPanelProducts.Location = New System.Drawing.Point(4, 25)
        Me.DockPanelProducts.Name = "DockPanelProducts"
        Me.DockPanelProducts.OriginalSize = New System.Drawing.Size(261, 214)
        Me.DockPanelProducts.Size = New System.Drawing.Size(264, 252)
        Me.DockPanelProducts.TabText = "Produktauswahl"
        Me.DockPanelProducts.Text = "Produkt hinzufügen"
        '
        'ControlContainerProducts
        '
        Me.ControlContainerProducts.Controls.Add(Me.tvwProduct)
        Me.ControlContainerProducts.Location = New System.Drawing.Point(0, 0)
        Me.ControlContainerProducts.Name = "ControlContainerProducts"
        Me.ControlContainerProducts.Size = New System.Drawing.Size(264, 252)
        Me.ControlContainerProducts.TabIndex = 0
        '
        'tvwProduct
        '
        Me.tvwProduct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwProduct.Location = New System.Drawing.Point(0, 0)
        Me.tvwProduct.Margin = New System.Windows.Forms.Padding(4)
        Me.tvwProduct.Name = "tvwProduct"
        Me.tvwProduct.Size = New System.Drawing.Size(264, 252)
        Me.tvwProduct.TabIndex = 0
        '
        'DockingPanelFavorites
        '
        Me.DockingPanelFavorites.Controls.Add(Me.ControlContainer1)
        Me.DockingPanelFavorites.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.DockingPanelFavorites.FloatVertical = True
        Me.DockingPanelFavorites.ID = New System.Guid("81f93e8a-5c9b-4666-af67-5370673a762d")
        Me.DockingPanelFavorites.ImageOptions.ImageIndex = 2
        Me.DockingPanelFavorites.Location = New System.Drawing.Point(4, 25)
        Me.DockingPanelFavorites.Name = "DockingPanelFavorites"
        Me.DockingPanelFavorites.OriginalSize = New System.Drawing.Size(261, 214)
        Me.DockingPanelFavorites.Size = New System.Drawing.Size(264, 252)
        Me.DockingPanelFavorites.Text = "Favoriten"
        '
        'ControlContainer1
        '
        Me.ControlContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ControlContainer1.Name = "ControlContainer1"
        Me.ControlContainer1.Size = New System.Drawing.Size(264, 252)
        Me.ControlContainer1.TabIndex = 0
        '
        'DockPanelProperties
        '
        Me.DockPanelProperties.Controls.Add(Me.ControlContainerPropertyGrid)
        Me.DockPanelProperties.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.DockPanelProperties.ID = New System.Guid("1c380a26-7b7b-4dfd-9cd3-6d78d0600dbf")
        Me.DockPanelProperties.ImageOptions.ImageIndex = 1
        Me.DockPanelProperties.Location = New System.Drawing.Point(4, 25)
        Me.DockPanelProperties.Name = "DockPanelProperties"
        Me.DockPanelProperties.OriginalSize = New System.Drawing.Size(261, 214)
        Me.DockPanelProperties.Size = New System.Drawing.Size(264, 252)
        Me.DockPanelProperties.Text = "Eigenschaften"
        '
        'ControlContainerPropertyGrid
        '
        Me.ControlContainerPropertyGrid.Controls.Add(Me.PropertyGridItem)
        Me.ControlContainerPropertyGrid.Location = New System.Drawing.Point(0, 0)
        Me.ControlContainerPropertyGrid.Name = "ControlContainerPropertyGrid"
        Me.ControlContainerPropertyGrid.Size = New System.Drawing.Size(264, 252)
        Me.ControlContainerPropertyGrid.TabIndex = 0
        '
        'PropertyGridItem
        '
        Me.PropertyGridItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGridItem.LineColor = System.Drawing.SystemColors.ControlDark
        Me.PropertyGridItem.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGridItem.Name = "PropertyGridItem"
        Me.PropertyGridItem.Size = New System.Drawing.Size(264, 252)
        Me.PropertyGridItem.TabIndex = 1
        '
        'mnuRAL1
        '
        Me.mnuRAL1.Id = 27
        Me.mnuRAL1.Name = "mnuRAL1"
        '
        'mnuRAL
        '
        Me.mnuRAL.Caption = "RAL"
        Me.mnuRAL.Id = 28
        Me.mnuRAL.Name = "mnuRAL"
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.Caption = "BarStaticItem1"
        Me.BarStaticItem1.Id = 30
        Me.BarStaticItem1.Name = "BarStaticItem1"
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Caption = "BarEditItem1"
        Me.BarEditItem1.Edit = Me.RepositoryItemDateEdit1
        Me.BarEditItem1.Id = 31
        Me.BarEditItem1.Name = "BarEditItem1"
        '
        'RepositoryItemDateEdit1
        '
        Me.RepositoryItemDateEdit1.AutoHeight = False
        Me.RepositoryItemDateEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEdit1.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemDateEdit1.Name = "RepositoryItemDateEdit1"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Zurücksetzen"
        Me.BarButtonItem1.Id = 35
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'mnuWizardLabControl
        '
        Me.mnuWizardLabControl.Caption = "&LabControl Raumassistent"
        Me.mnuWizardLabControl.Id = 38
        Me.mnuWizardLabControl.Name = "mnuWizardLabControl"
        '
        'mnuWizardSilencer
        '
        Me.mnuWizardSilencer.Caption = "Assistent für &Schalldämpfer"
        Me.mnuWizardSilencer.Id = 43
        Me.mnuWizardSilencer.Name = "mnuWizardSilencer"
        '
        'mnuWizardAirDiffuser
        '
        Me.mnuWizardAirDiffuser.Caption = "Raumassistent für Luftdurchlässe"
        Me.mnuWizardAirDiffuser.Id = 44
        Me.mnuWizardAirDiffuser.Name = "mnuWizardAirDiffuser"
        '
        'mnuWizardAirWaterSystems
        '
        Me.mnuWizardAirWaterSystems.Caption = "Raumassistent für Luftwassersysteme"
        Me.mnuWizardAirWaterSystems.Id = 45
        Me.mnuWizardAirWaterSystems.Name = "mnuWizardAirWaterSystems"
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "BarButtonItem2"
        Me.BarButtonItem2.Id = 74
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarButtonItem3
        '
        Me.BarButtonItem3.Caption = "BarButtonItem3"
        Me.BarButtonItem3.Id = 75
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'BarButtonItem4
        '
        Me.BarButtonItem4.Caption = "BarButtonItem4"
        Me.BarButtonItem4.Id = 76
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "BarSubItem1"
        Me.BarSubItem1.Id = 77
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'BarLargeButtonItem1
        '
        Me.BarLargeButtonItem1.Caption = "BarLargeButtonItem1"
        Me.BarLargeButtonItem1.Id = 78
        Me.BarLargeButtonItem1.Name = "BarLargeButtonItem1"
        '
        'BarToolbarsListItem1
        '
        Me.BarToolbarsListItem1.Caption = "BarToolbarsListItem1"
        Me.BarToolbarsListItem1.Id = 79
        Me.BarToolbarsListItem1.Name = "BarToolbarsListItem1"
        '
        'BarToolbarsListItem2
        '
        Me.BarToolbarsListItem2.Caption = "BarToolbarsListItem2"
        Me.BarToolbarsListItem2.Id = 80
        Me.BarToolbarsListItem2.Name = "BarToolbarsListItem2"
        '
        'BarEditItem2
        '
        Me.BarEditItem2.Caption = "BarEditItem2"
        Me.BarEditItem2.Edit = Me.RepositoryItemTextEdit2
        Me.BarEditItem2.Id = 81
        Me.BarEditItem2.Name = "BarEditItem2"
        '
        'RepositoryItemTextEdit2
        '
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'BarToolbarsListItem3
        '
        Me.BarToolbarsListItem3.Caption = "BarToolbarsListItem3"
        Me.BarToolbarsListItem3.Id = 84
        Me.BarToolbarsListItem3.Name = "BarToolbarsListItem3"
        '
        'BarButtonItem5
        '
        Me.BarButtonItem5.Caption = "BarButtonItem5"
        Me.BarButtonItem5.Id = 87
        Me.BarButtonItem5.Name = "BarButtonItem5"
        '
        'BarToolbarsListItem4
        '
        Me.BarToolbarsListItem4.Caption = "BarToolbarsListItem4"
        Me.BarToolbarsListItem4.Id = 93
        Me.BarToolbarsListItem4.Name = "BarToolbarsListItem4"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.RepositoryItemTextEdit1.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.RepositoryItemTextEdit1.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        Me.RepositoryItemTextEdit1.NullText = "Please enter standard variant number."
        Me.RepositoryItemTextEdit1.NullValuePrompt = "Please enter standard variant number."
        '
        'MyLookAndFeel
        '
        Me.MyLookAndFeel.LookAndFeel.SkinName = "QuaroFen"
        '
        'PanelContainer
        '
        Me.PanelContainer.BackColor = System.Drawing.Color.Transparent
        Me.PanelContainer.Controls.Add(Me.pnlProject)
        Me.PanelContainer.Controls.Add(Me.pnlGallery)
        Me.PanelContainer.Controls.Add(Me.pnlwizard)
#If VDI Then
        Me.PanelContainer.Controls.Add(Me.productPanel)
#End If
#If PROJECT_PANEL Then
        Me.PanelContainer.Controls.Add(Me.pnlGlobalSettings)
#End If
        Me.PanelContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelContainer.Location = New System.Drawing.Point(273, 57)
        Me.PanelContainer.Name = "PanelContainer"
        Me.PanelContainer.Size = New System.Drawing.Size(735, 647)
        Me.PanelContainer.TabIndex = 22
        '
        'pnlProject
        '
        Me.pnlProject.BackColor = System.Drawing.Color.White
        Me.pnlProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProject.Location = New System.Drawing.Point(0, 0)
        Me.pnlProject.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlProject.Name = "pnlProject"
        Me.pnlProject.Size = New System.Drawing.Size(735, 647)
        Me.pnlProject.TabIndex = 31
        '
        'pnlGallery
        '
        Me.pnlGallery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGallery.Location = New System.Drawing.Point(0, 0)
        Me.pnlGallery.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlGallery.Name = "pnlGallery"
        Me.pnlGallery.Size = New System.Drawing.Size(735, 647)
        Me.pnlGallery.TabIndex = 32
        '
        'pnlwizard
        '
        Me.pnlwizard.DataObject = Nothing
        Me.pnlwizard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlwizard.Location = New System.Drawing.Point(0, 0)
        Me.pnlwizard.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlwizard.Name = "pnlwizard"
        Me.pnlwizard.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlwizard.Size = New System.Drawing.Size(735, 647)
        Me.pnlwizard.TabIndex = 33
        '
#If VDI Then
        'productPanel
        '
        Me.productPanel.AllowReplace = False
        Me.productPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.productPanel.Location = New System.Drawing.Point(0, 0)
        Me.productPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.productPanel.Name = "productPanel"
        Me.productPanel.Size = New System.Drawing.Size(735, 647)
        Me.productPanel.TabIndex = 30
#End If
#If PROJECT_PANEL Then
        '
        'pnlGlobalSettings
        '
        Me.pnlGlobalSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGlobalSettings.Location = New System.Drawing.Point(0, 0)
        Me.pnlGlobalSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlGlobalSettings.Name = "pnlGlobalSettings"
        Me.pnlGlobalSettings.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlGlobalSettings.Size = New System.Drawing.Size(735, 647)
        Me.pnlGlobalSettings.TabIndex = 34
#End If
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Manager = Me.bmBars
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'mnuFileWebShopExport
        '
        Me.mnuFileWebShopExport.Caption = "Save to myFentario..."
        Me.mnuFileWebShopExport.Enabled = True
        Me.mnuFileWebShopExport.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.mnuFileWebShopExport.Id = 96
        Me.mnuFileWebShopExport.Name = "mnuFileWebShopExport"
        Me.mnuFileWebShopExport.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T)
        '
        'MainForm
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.PanelContainer)
        Me.Controls.Add(Me.panelContainer2)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IconOptions.Icon = Global.CYSADEX.Application.My.Resources.Resources.FENTARIO_Icon
        Me.MinimumSize = New System.Drawing.Size(1016, 757)
        Me.Name = "MainForm"
        Me.Text = "FENTARIO CYSADEX - Project"
        CType(Me.bmBars, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositoryItemSearchLookUpEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.searchItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositoryItemSearchLookUpEditView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bdcLayout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dmDockPanels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imcDockPanels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelContainer2.ResumeLayout(False)
        Me.DockPanelProject.ResumeLayout(False)
        Me.ControlContainerProject.ResumeLayout(False)
        Me.DockPanelMain.ResumeLayout(False)
        Me.DockPanelProducts.ResumeLayout(False)
        Me.ControlContainerProducts.ResumeLayout(False)
        Me.DockingPanelFavorites.ResumeLayout(False)
        Me.DockPanelProperties.ResumeLayout(False)
        Me.ControlContainerPropertyGrid.ResumeLayout(False)
        CType(Me.RepositoryItemDateEdit1.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelContainer.ResumeLayout(False)
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
