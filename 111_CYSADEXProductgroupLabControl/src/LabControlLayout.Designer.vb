<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabControlLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If

                If _BindingSource IsNot Nothing Then
                    _BindingSource.Dispose()
                    _BindingSource = Nothing
                End If
                If _BindingData IsNot Nothing Then _BindingData.RemoveEventHandler()
                _BindingData = Nothing

                If _ControlComponent IsNot Nothing Then
                    CType(_ControlComponent, Control).Dispose()
                End If
                If _ModuleExpansionOptions IsNot Nothing Then
                    CType(_ModuleExpansionOptions, Control).Dispose()
                End If
                If _Volumeflow IsNot Nothing Then
                    CType(_Volumeflow, Control).Dispose()
                End If
                If _AcousticInput IsNot Nothing Then
                    CType(_AcousticInput, Control).Dispose()
                End If
                If _Cladding IsNot Nothing Then
                    CType(_Cladding, Control).Dispose()
                End If
                If _Silencer IsNot Nothing Then
                    CType(_Silencer, Control).Dispose()
                End If
                If _AcousticData IsNot Nothing Then
                    CType(_AcousticData, Control).Dispose()
                End If

                If _PriceResultListPreparer IsNot Nothing Then
                    _PriceResultListPreparer.Dispose()
                    _PriceResultListPreparer = Nothing
                End If
                If _PriceResultListUpdater IsNot Nothing Then
                    _PriceResultListUpdater.Dispose()
                    _PriceResultListUpdater = Nothing
                End If
                If _NotificationService IsNot Nothing Then
                    _NotificationService.RemoveSubscriber(Me)
                    _NotificationService = Nothing
                End If
                _PriceService = Nothing
                _SettingsService = Nothing
                _TranslationService = Nothing
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.grpMediaControl = New DevExpress.XtraEditors.GroupControl()
        Me.MediaViewer1 = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.grpInput = New DevExpress.XtraEditors.GroupControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.GroupControlComponents = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.GroupModuleExpansions = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.GroupVolumeFlow = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.GroupAcousticInputData = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.grpVolumeFlowControllerResult = New DevExpress.XtraEditors.GroupControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.grbFilter = New DevExpress.XtraEditors.GroupControl()
        Me.gridVFCSelection = New DevExpress.XtraGrid.GridControl()
        Me.gridviewVFCSelection = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridView()
        Me.GridBandSerie = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridcolSerie = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridBandSize = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridcolSize = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridBandVMin = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridcolVminFrom = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridcolVMinTo = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridBandVmax = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridcolVMaxFrom = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridcolVMaxTo = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridBand5 = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.GridBand2 = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridcollsminfrom = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridcollsminto = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridcollsmaxfrom = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridcollsmaxto = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandSortSize = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridcolSortedSize = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridBandVWarm = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridColVMinWarm = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColVMaxWarm = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridBandVKalt = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridColVMinKalt = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColVMaxKalt = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridBandDB = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.dbgenColumn = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.dbradColumn = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridBandPrice = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridcolPrice = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.TTCombo = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.grpMediaControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMediaControl.SuspendLayout()
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInput.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupModuleExpansions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupVolumeFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupAcousticInputData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.grpVolumeFlowControllerResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpVolumeFlowControllerResult.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grbFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridVFCSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridviewVFCSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 331.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.grpMediaControl, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.grpInput, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainerControl1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 295.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(711, 626)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'grpMediaControl
        '
        Me.grpMediaControl.Controls.Add(Me.MediaViewer1)
        Me.grpMediaControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMediaControl.Location = New System.Drawing.Point(384, 3)
        Me.grpMediaControl.Margin = New System.Windows.Forms.Padding(4, 3, 3, 3)
        Me.grpMediaControl.Name = "grpMediaControl"
        Me.grpMediaControl.Padding = New System.Windows.Forms.Padding(4)
        Me.grpMediaControl.Size = New System.Drawing.Size(324, 289)
        Me.grpMediaControl.TabIndex = 45
        Me.grpMediaControl.Text = "grpMediaControl"
        '
        'MediaViewer1
        '
        Me.MediaViewer1.BackColor = System.Drawing.Color.Transparent
        Me.MediaViewer1.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.MediaViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MediaViewer1.Location = New System.Drawing.Point(6, 25)
        Me.MediaViewer1.Name = "MediaViewer1"
        Me.MediaViewer1.ShowAll = False
        Me.MediaViewer1.Size = New System.Drawing.Size(312, 258)
        Me.MediaViewer1.TabIndex = 46
        Me.MediaViewer1.TabStop = False
        '
        'grpInput
        '
        Me.grpInput.Controls.Add(Me.LayoutControl1)
        Me.grpInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpInput.Location = New System.Drawing.Point(3, 3)
        Me.grpInput.Margin = New System.Windows.Forms.Padding(3, 3, 2, 3)
        Me.grpInput.Name = "grpInput"
        Me.grpInput.Size = New System.Drawing.Size(375, 289)
        Me.grpInput.TabIndex = 0
        Me.grpInput.Text = "grpInput"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(2, 21)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1434, 61, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(371, 266)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.GroupControlComponents, Me.GroupModuleExpansions, Me.GroupVolumeFlow, Me.GroupAcousticInputData})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(371, 266)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'GroupControlComponents
        '
        Me.GroupControlComponents.CustomizationFormText = "Control component"
        Me.GroupControlComponents.ExpandButtonLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.GroupControlComponents.ExpandButtonVisible = True
        Me.GroupControlComponents.Expanded = False
        Me.GroupControlComponents.ExpandOnDoubleClick = True
        Me.GroupControlComponents.Location = New System.Drawing.Point(0, 0)
        Me.GroupControlComponents.Name = "GroupControlComponents"
        Me.GroupControlComponents.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.GroupControlComponents.Size = New System.Drawing.Size(371, 27)
        Me.GroupControlComponents.Spacing = New DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 0)
        Me.GroupControlComponents.Text = "Control component"
        '
        'GroupModuleExpansions
        '
        Me.GroupModuleExpansions.CustomizationFormText = "Module expansions"
        Me.GroupModuleExpansions.ExpandButtonLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.GroupModuleExpansions.ExpandButtonVisible = True
        Me.GroupModuleExpansions.Expanded = False
        Me.GroupModuleExpansions.ExpandOnDoubleClick = True
        Me.GroupModuleExpansions.Location = New System.Drawing.Point(0, 27)
        Me.GroupModuleExpansions.Name = "GroupModuleExpansions"
        Me.GroupModuleExpansions.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.GroupModuleExpansions.Size = New System.Drawing.Size(371, 28)
        Me.GroupModuleExpansions.Spacing = New DevExpress.XtraLayout.Utils.Padding(3, 3, 4, 0)
        Me.GroupModuleExpansions.Text = "Module expansions"
        '
        'GroupVolumeFlow
        '
        Me.GroupVolumeFlow.CustomizationFormText = "Volume flow"
        Me.GroupVolumeFlow.ExpandButtonLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.GroupVolumeFlow.Location = New System.Drawing.Point(0, 55)
        Me.GroupVolumeFlow.Name = "GroupVolumeFlow"
        Me.GroupVolumeFlow.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 2, 0)
        Me.GroupVolumeFlow.Size = New System.Drawing.Size(371, 180)
        Me.GroupVolumeFlow.Spacing = New DevExpress.XtraLayout.Utils.Padding(3, 3, 4, 0)
        Me.GroupVolumeFlow.Text = "Volume flow"
        '
        'GroupAcousticInputData
        '
        Me.GroupAcousticInputData.CustomizationFormText = "Acoustic input data"
        Me.GroupAcousticInputData.ExpandButtonLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.GroupAcousticInputData.ExpandButtonVisible = True
        Me.GroupAcousticInputData.Expanded = False
        Me.GroupAcousticInputData.ExpandOnDoubleClick = True
        Me.GroupAcousticInputData.Location = New System.Drawing.Point(0, 235)
        Me.GroupAcousticInputData.Name = "GroupAcousticInputData"
        Me.GroupAcousticInputData.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 2, 0)
        Me.GroupAcousticInputData.Size = New System.Drawing.Size(371, 31)
        Me.GroupAcousticInputData.Spacing = New DevExpress.XtraLayout.Utils.Padding(3, 3, 4, 3)
        Me.GroupAcousticInputData.Text = "Acoustic input data"
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.CollapsePanel = DevExpress.XtraEditors.SplitCollapsePanel.Panel2
        Me.TableLayoutPanel1.SetColumnSpan(Me.SplitContainerControl1, 2)
        Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl1.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
        Me.SplitContainerControl1.Location = New System.Drawing.Point(3, 298)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.grpVolumeFlowControllerResult)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(705, 325)
        Me.SplitContainerControl1.SplitterPosition = 324
        Me.SplitContainerControl1.TabIndex = 52
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'grpVolumeFlowControllerResult
        '
        Me.grpVolumeFlowControllerResult.Controls.Add(Me.PanelControl1)
        Me.grpVolumeFlowControllerResult.Controls.Add(Me.grbFilter)
        Me.grpVolumeFlowControllerResult.Controls.Add(Me.gridVFCSelection)
        Me.grpVolumeFlowControllerResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpVolumeFlowControllerResult.Location = New System.Drawing.Point(0, 0)
        Me.grpVolumeFlowControllerResult.Name = "grpVolumeFlowControllerResult"
        Me.grpVolumeFlowControllerResult.Padding = New System.Windows.Forms.Padding(3)
        Me.grpVolumeFlowControllerResult.Size = New System.Drawing.Size(376, 325)
        Me.grpVolumeFlowControllerResult.TabIndex = 0
        Me.grpVolumeFlowControllerResult.Text = "Volumenstromregler"
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(5, 47)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(366, 4)
        Me.PanelControl1.TabIndex = 61
        '
        'grbFilter
        '
        Me.grbFilter.AutoSize = True
        Me.grbFilter.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grbFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.grbFilter.Location = New System.Drawing.Point(5, 24)
        Me.grbFilter.Name = "grbFilter"
        Me.grbFilter.Size = New System.Drawing.Size(366, 23)
        Me.grbFilter.TabIndex = 0
        Me.grbFilter.Text = "Filter"
        '
        'gridVFCSelection
        '
        Me.gridVFCSelection.AllowRestoreSelectionAndFocusedRow = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridVFCSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridVFCSelection.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(4)
        Me.gridVFCSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte), True)
        Me.gridVFCSelection.Location = New System.Drawing.Point(5, 24)
        Me.gridVFCSelection.LookAndFeel.SkinName = "QuaroFen"
        Me.gridVFCSelection.MainView = Me.gridviewVFCSelection
        Me.gridVFCSelection.Margin = New System.Windows.Forms.Padding(4)
        Me.gridVFCSelection.Name = "gridVFCSelection"
        Me.gridVFCSelection.Size = New System.Drawing.Size(366, 296)
        Me.gridVFCSelection.TabIndex = 60
        Me.gridVFCSelection.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridviewVFCSelection})
        '
        'gridviewVFCSelection
        '
        Me.gridviewVFCSelection.Appearance.BandPanel.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.gridviewVFCSelection.Appearance.BandPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(1, Byte), True)
        Me.gridviewVFCSelection.Appearance.BandPanel.Options.UseBackColor = True
        Me.gridviewVFCSelection.Appearance.BandPanel.Options.UseFont = True
        Me.gridviewVFCSelection.Appearance.BandPanelBackground.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.gridviewVFCSelection.Appearance.BandPanelBackground.Options.UseBackColor = True
        Me.gridviewVFCSelection.Appearance.Empty.Options.UseTextOptions = True
        Me.gridviewVFCSelection.Appearance.Empty.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridviewVFCSelection.Appearance.Empty.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.gridviewVFCSelection.Appearance.FixedLine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(1, Byte), True)
        Me.gridviewVFCSelection.Appearance.FixedLine.Options.UseFont = True
        Me.gridviewVFCSelection.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(1, Byte), True)
        Me.gridviewVFCSelection.Appearance.HeaderPanel.Options.UseFont = True
        Me.gridviewVFCSelection.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.GridBandSerie, Me.GridBandSize, Me.GridBandVMin, Me.GridBandVmax, Me.GridBand5, Me.GridBand2, Me.gridBandSortSize, Me.GridBandVWarm, Me.GridBandVKalt, Me.GridBandDB, Me.GridBandPrice})
        Me.gridviewVFCSelection.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.gridviewVFCSelection.Columns.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn() {Me.gridcolSerie, Me.gridcolSize, Me.gridcolVminFrom, Me.gridcolVMinTo, Me.gridcolVMaxFrom, Me.dbgenColumn, Me.dbradColumn, Me.gridcollsminfrom, Me.gridcollsminto, Me.gridcollsmaxfrom, Me.gridcollsmaxto, Me.gridcolSortedSize, Me.gridcolPrice, Me.gridcolVMaxTo, Me.gridColVMinKalt, Me.gridColVMaxKalt, Me.gridColVMinWarm, Me.gridColVMaxWarm})
        Me.gridviewVFCSelection.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.CellFocus
        Me.gridviewVFCSelection.GridControl = Me.gridVFCSelection
        Me.gridviewVFCSelection.GroupSummary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridGroupSummaryItem(DevExpress.Data.SummaryItemType.[Min], "VMinMin", Me.gridcolVminFrom, "")})
        Me.gridviewVFCSelection.Name = "gridviewVFCSelection"
        Me.gridviewVFCSelection.OptionsBehavior.Editable = False
        Me.gridviewVFCSelection.OptionsCustomization.AllowBandMoving = False
        Me.gridviewVFCSelection.OptionsCustomization.AllowColumnMoving = False
        Me.gridviewVFCSelection.OptionsCustomization.AllowFilter = False
        Me.gridviewVFCSelection.OptionsCustomization.AllowGroup = False
        Me.gridviewVFCSelection.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridviewVFCSelection.OptionsCustomization.AllowSort = False
        Me.gridviewVFCSelection.OptionsCustomization.ShowBandsInCustomizationForm = False
        Me.gridviewVFCSelection.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gridviewVFCSelection.OptionsFilter.AllowFilterEditor = False
        Me.gridviewVFCSelection.OptionsFilter.AllowMRUFilterList = False
        Me.gridviewVFCSelection.OptionsLayout.Columns.AddNewColumns = False
        Me.gridviewVFCSelection.OptionsLayout.Columns.RemoveOldColumns = False
        Me.gridviewVFCSelection.OptionsMenu.EnableColumnMenu = False
        Me.gridviewVFCSelection.OptionsMenu.EnableFooterMenu = False
        Me.gridviewVFCSelection.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridviewVFCSelection.OptionsMenu.ShowDateTimeGroupIntervalItems = False
        Me.gridviewVFCSelection.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.gridviewVFCSelection.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridviewVFCSelection.OptionsView.ColumnAutoWidth = False
        Me.gridviewVFCSelection.OptionsView.ShowDetailButtons = False
        Me.gridviewVFCSelection.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gridviewVFCSelection.OptionsView.ShowGroupPanel = False
        Me.gridviewVFCSelection.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.gridcolSortedSize, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridBandSerie
        '
        Me.GridBandSerie.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GridBandSerie.AppearanceHeader.Options.UseFont = True
        Me.GridBandSerie.AppearanceHeader.Options.UseTextOptions = True
        Me.GridBandSerie.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridBandSerie.Caption = "Serie"
        Me.GridBandSerie.Columns.Add(Me.gridcolSerie)
        Me.GridBandSerie.Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        Me.GridBandSerie.Name = "GridBandSerie"
        Me.GridBandSerie.OptionsBand.AllowMove = False
        Me.GridBandSerie.OptionsBand.AllowSize = False
        Me.GridBandSerie.OptionsBand.FixedWidth = True
        Me.GridBandSerie.OptionsBand.ShowInCustomizationForm = False
        Me.GridBandSerie.VisibleIndex = 0
        Me.GridBandSerie.Width = 50
        '
        'gridcolSerie
        '
        Me.gridcolSerie.AppearanceHeader.BackColor = System.Drawing.SystemColors.Control
        Me.gridcolSerie.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcolSerie.AppearanceHeader.Options.UseBackColor = True
        Me.gridcolSerie.AppearanceHeader.Options.UseFont = True
        Me.gridcolSerie.Caption = "Serie"
        Me.gridcolSerie.FieldName = "Serie"
        Me.gridcolSerie.Name = "gridcolSerie"
        Me.gridcolSerie.OptionsColumn.AllowEdit = False
        Me.gridcolSerie.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolSerie.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolSerie.OptionsColumn.AllowMove = False
        Me.gridcolSerie.OptionsColumn.AllowShowHide = False
        Me.gridcolSerie.OptionsColumn.AllowSize = False
        Me.gridcolSerie.OptionsColumn.ReadOnly = True
        Me.gridcolSerie.OptionsColumn.ShowCaption = False
        Me.gridcolSerie.OptionsColumn.ShowInCustomizationForm = False
        Me.gridcolSerie.OptionsFilter.AllowAutoFilter = False
        Me.gridcolSerie.OptionsFilter.AllowFilter = False
        Me.gridcolSerie.Visible = True
        Me.gridcolSerie.Width = 50
        '
        'GridBandSize
        '
        Me.GridBandSize.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GridBandSize.AppearanceHeader.Options.UseFont = True
        Me.GridBandSize.AppearanceHeader.Options.UseTextOptions = True
        Me.GridBandSize.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridBandSize.Caption = "Size"
        Me.GridBandSize.Columns.Add(Me.gridcolSize)
        Me.GridBandSize.MinWidth = 50
        Me.GridBandSize.Name = "GridBandSize"
        Me.GridBandSize.OptionsBand.AllowHotTrack = False
        Me.GridBandSize.OptionsBand.AllowMove = False
        Me.GridBandSize.OptionsBand.AllowPress = False
        Me.GridBandSize.OptionsBand.AllowSize = False
        Me.GridBandSize.OptionsBand.FixedWidth = True
        Me.GridBandSize.OptionsBand.ShowInCustomizationForm = False
        Me.GridBandSize.VisibleIndex = 1
        Me.GridBandSize.Width = 50
        '
        'gridcolSize
        '
        Me.gridcolSize.AppearanceCell.Options.UseTextOptions = True
        Me.gridcolSize.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.gridcolSize.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcolSize.AppearanceHeader.Options.UseFont = True
        Me.gridcolSize.Caption = "Size"
        Me.gridcolSize.FieldName = "Size"
        Me.gridcolSize.Name = "gridcolSize"
        Me.gridcolSize.OptionsColumn.AllowEdit = False
        Me.gridcolSize.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolSize.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolSize.OptionsColumn.AllowMove = False
        Me.gridcolSize.OptionsColumn.AllowShowHide = False
        Me.gridcolSize.OptionsColumn.ReadOnly = True
        Me.gridcolSize.OptionsColumn.ShowCaption = False
        Me.gridcolSize.OptionsColumn.ShowInCustomizationForm = False
        Me.gridcolSize.OptionsFilter.AllowAutoFilter = False
        Me.gridcolSize.OptionsFilter.AllowFilter = False
        Me.gridcolSize.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
        Me.gridcolSize.Visible = True
        Me.gridcolSize.Width = 50
        '
        'GridBandVMin
        '
        Me.GridBandVMin.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridBandVMin.AppearanceHeader.Options.UseFont = True
        Me.GridBandVMin.AppearanceHeader.Options.UseTextOptions = True
        Me.GridBandVMin.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridBandVMin.Caption = "Vmin"
        Me.GridBandVMin.Columns.Add(Me.gridcolVminFrom)
        Me.GridBandVMin.Columns.Add(Me.gridcolVMinTo)
        Me.GridBandVMin.Name = "GridBandVMin"
        Me.GridBandVMin.OptionsBand.AllowHotTrack = False
        Me.GridBandVMin.OptionsBand.AllowMove = False
        Me.GridBandVMin.OptionsBand.AllowPress = False
        Me.GridBandVMin.OptionsBand.ShowInCustomizationForm = False
        Me.GridBandVMin.VisibleIndex = 2
        Me.GridBandVMin.Width = 315
        '
        'gridcolVminFrom
        '
        Me.gridcolVminFrom.AppearanceCell.Options.UseTextOptions = True
        Me.gridcolVminFrom.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridcolVminFrom.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcolVminFrom.AppearanceHeader.Options.UseFont = True
        Me.gridcolVminFrom.Caption = "from"
        Me.gridcolVminFrom.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.gridcolVminFrom.FieldName = "VMinVon"
        Me.gridcolVminFrom.Name = "gridcolVminFrom"
        Me.gridcolVminFrom.OptionsColumn.AllowEdit = False
        Me.gridcolVminFrom.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolVminFrom.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolVminFrom.OptionsColumn.AllowMove = False
        Me.gridcolVminFrom.OptionsColumn.ReadOnly = True
        Me.gridcolVminFrom.OptionsColumn.ShowInCustomizationForm = False
        Me.gridcolVminFrom.OptionsFilter.AllowAutoFilter = False
        Me.gridcolVminFrom.OptionsFilter.AllowFilter = False
        Me.gridcolVminFrom.Visible = True
        Me.gridcolVminFrom.Width = 154
        '
        'gridcolVMinTo
        '
        Me.gridcolVMinTo.AppearanceCell.Options.UseTextOptions = True
        Me.gridcolVMinTo.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridcolVMinTo.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcolVMinTo.AppearanceHeader.Options.UseFont = True
        Me.gridcolVMinTo.Caption = "to"
        Me.gridcolVMinTo.FieldName = "VMinBis"
        Me.gridcolVMinTo.Name = "gridcolVMinTo"
        Me.gridcolVMinTo.OptionsColumn.AllowEdit = False
        Me.gridcolVMinTo.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolVMinTo.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolVMinTo.OptionsColumn.AllowMove = False
        Me.gridcolVMinTo.OptionsColumn.AllowShowHide = False
        Me.gridcolVMinTo.OptionsColumn.ReadOnly = True
        Me.gridcolVMinTo.OptionsColumn.ShowInCustomizationForm = False
        Me.gridcolVMinTo.OptionsFilter.AllowAutoFilter = False
        Me.gridcolVMinTo.OptionsFilter.AllowFilter = False
        Me.gridcolVMinTo.Visible = True
        Me.gridcolVMinTo.Width = 161
        '
        'GridBandVmax
        '
        Me.GridBandVmax.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridBandVmax.AppearanceHeader.Options.UseFont = True
        Me.GridBandVmax.AppearanceHeader.Options.UseTextOptions = True
        Me.GridBandVmax.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridBandVmax.Caption = "Vmax"
        Me.GridBandVmax.Columns.Add(Me.gridcolVMaxFrom)
        Me.GridBandVmax.Columns.Add(Me.gridcolVMaxTo)
        Me.GridBandVmax.Name = "GridBandVmax"
        Me.GridBandVmax.OptionsBand.AllowHotTrack = False
        Me.GridBandVmax.OptionsBand.AllowMove = False
        Me.GridBandVmax.OptionsBand.AllowPress = False
        Me.GridBandVmax.OptionsBand.ShowInCustomizationForm = False
        Me.GridBandVmax.VisibleIndex = 3
        Me.GridBandVmax.Width = 320
        '
        'gridcolVMaxFrom
        '
        Me.gridcolVMaxFrom.AppearanceCell.Options.UseTextOptions = True
        Me.gridcolVMaxFrom.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridcolVMaxFrom.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcolVMaxFrom.AppearanceHeader.Options.UseFont = True
        Me.gridcolVMaxFrom.Caption = "from"
        Me.gridcolVMaxFrom.FieldName = "VMaxVon"
        Me.gridcolVMaxFrom.Name = "gridcolVMaxFrom"
        Me.gridcolVMaxFrom.OptionsColumn.AllowEdit = False
        Me.gridcolVMaxFrom.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolVMaxFrom.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolVMaxFrom.OptionsColumn.AllowMove = False
        Me.gridcolVMaxFrom.OptionsColumn.AllowShowHide = False
        Me.gridcolVMaxFrom.OptionsColumn.ReadOnly = True
        Me.gridcolVMaxFrom.OptionsColumn.ShowInCustomizationForm = False
        Me.gridcolVMaxFrom.OptionsFilter.AllowAutoFilter = False
        Me.gridcolVMaxFrom.OptionsFilter.AllowFilter = False
        Me.gridcolVMaxFrom.Visible = True
        Me.gridcolVMaxFrom.Width = 158
        '
        'gridcolVMaxTo
        '
        Me.gridcolVMaxTo.AppearanceCell.Options.UseTextOptions = True
        Me.gridcolVMaxTo.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridcolVMaxTo.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcolVMaxTo.AppearanceHeader.Options.UseFont = True
        Me.gridcolVMaxTo.Caption = "to"
        Me.gridcolVMaxTo.FieldName = "VMaxBis"
        Me.gridcolVMaxTo.Name = "gridcolVMaxTo"
        Me.gridcolVMaxTo.OptionsColumn.AllowEdit = False
        Me.gridcolVMaxTo.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolVMaxTo.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolVMaxTo.OptionsColumn.AllowMove = False
        Me.gridcolVMaxTo.OptionsColumn.AllowShowHide = False
        Me.gridcolVMaxTo.OptionsColumn.ReadOnly = True
        Me.gridcolVMaxTo.OptionsColumn.ShowInCustomizationForm = False
        Me.gridcolVMaxTo.OptionsFilter.AllowAutoFilter = False
        Me.gridcolVMaxTo.OptionsFilter.AllowFilter = False
        Me.gridcolVMaxTo.Visible = True
        Me.gridcolVMaxTo.Width = 162
        '
        'GridBand5
        '
        Me.GridBand5.Caption = "Vlpros"
        Me.GridBand5.Name = "GridBand5"
        Me.GridBand5.Visible = False
        Me.GridBand5.VisibleIndex = -1
        '
        'GridBand2
        '
        Me.GridBand2.Caption = "lsValues"
        Me.GridBand2.Columns.Add(Me.gridcollsminfrom)
        Me.GridBand2.Columns.Add(Me.gridcollsminto)
        Me.GridBand2.Columns.Add(Me.gridcollsmaxfrom)
        Me.GridBand2.Columns.Add(Me.gridcollsmaxto)
        Me.GridBand2.Name = "GridBand2"
        Me.GridBand2.Visible = False
        Me.GridBand2.VisibleIndex = -1
        Me.GridBand2.Width = 300
        '
        'gridcollsminfrom
        '
        Me.gridcollsminfrom.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcollsminfrom.AppearanceHeader.Options.UseFont = True
        Me.gridcollsminfrom.Caption = "lsMinfrom"
        Me.gridcollsminfrom.FieldName = "lsMinfrom"
        Me.gridcollsminfrom.Name = "gridcollsminfrom"
        Me.gridcollsminfrom.Visible = True
        '
        'gridcollsminto
        '
        Me.gridcollsminto.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcollsminto.AppearanceHeader.Options.UseFont = True
        Me.gridcollsminto.Caption = "lsMinto"
        Me.gridcollsminto.FieldName = "lsMinto"
        Me.gridcollsminto.Name = "gridcollsminto"
        Me.gridcollsminto.Visible = True
        '
        'gridcollsmaxfrom
        '
        Me.gridcollsmaxfrom.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcollsmaxfrom.AppearanceHeader.Options.UseFont = True
        Me.gridcollsmaxfrom.Caption = "lsMaxfrom"
        Me.gridcollsmaxfrom.FieldName = "lsMaxfrom"
        Me.gridcollsmaxfrom.Name = "gridcollsmaxfrom"
        Me.gridcollsmaxfrom.Visible = True
        '
        'gridcollsmaxto
        '
        Me.gridcollsmaxto.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcollsmaxto.AppearanceHeader.Options.UseFont = True
        Me.gridcollsmaxto.Caption = "lsMaxto"
        Me.gridcollsmaxto.FieldName = "lsMaxto"
        Me.gridcollsmaxto.Name = "gridcollsmaxto"
        Me.gridcollsmaxto.Visible = True
        '
        'gridBandSortSize
        '
        Me.gridBandSortSize.Caption = "SortedSize"
        Me.gridBandSortSize.Columns.Add(Me.gridcolSortedSize)
        Me.gridBandSortSize.Name = "gridBandSortSize"
        Me.gridBandSortSize.Visible = False
        Me.gridBandSortSize.VisibleIndex = -1
        Me.gridBandSortSize.Width = 75
        '
        'gridcolSortedSize
        '
        Me.gridcolSortedSize.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridcolSortedSize.AppearanceHeader.Options.UseFont = True
        Me.gridcolSortedSize.Caption = "SortSize"
        Me.gridcolSortedSize.FieldName = "SortSize"
        Me.gridcolSortedSize.Name = "gridcolSortedSize"
        Me.gridcolSortedSize.Visible = True
        '
        'GridBandVWarm
        '
        Me.GridBandVWarm.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GridBandVWarm.AppearanceHeader.Options.UseFont = True
        Me.GridBandVWarm.AppearanceHeader.Options.UseTextOptions = True
        Me.GridBandVWarm.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridBandVWarm.Caption = "Vwarm"
        Me.GridBandVWarm.Columns.Add(Me.gridColVMinWarm)
        Me.GridBandVWarm.Columns.Add(Me.gridColVMaxWarm)
        Me.GridBandVWarm.Name = "GridBandVWarm"
        Me.GridBandVWarm.OptionsBand.AllowHotTrack = False
        Me.GridBandVWarm.OptionsBand.AllowMove = False
        Me.GridBandVWarm.OptionsBand.AllowPress = False
        Me.GridBandVWarm.OptionsBand.ShowInCustomizationForm = False
        Me.GridBandVWarm.Visible = False
        Me.GridBandVWarm.VisibleIndex = -1
        Me.GridBandVWarm.Width = 320
        '
        'gridColVMinWarm
        '
        Me.gridColVMinWarm.AppearanceCell.Options.UseTextOptions = True
        Me.gridColVMinWarm.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColVMinWarm.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.gridColVMinWarm.AppearanceHeader.Options.UseFont = True
        Me.gridColVMinWarm.Caption = "Vmin"
        Me.gridColVMinWarm.FieldName = "VMaxVon"
        Me.gridColVMinWarm.Name = "gridColVMinWarm"
        Me.gridColVMinWarm.OptionsColumn.AllowEdit = False
        Me.gridColVMinWarm.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColVMinWarm.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColVMinWarm.OptionsColumn.AllowMove = False
        Me.gridColVMinWarm.OptionsColumn.AllowShowHide = False
        Me.gridColVMinWarm.OptionsColumn.ReadOnly = True
        Me.gridColVMinWarm.OptionsColumn.ShowInCustomizationForm = False
        Me.gridColVMinWarm.OptionsFilter.AllowAutoFilter = False
        Me.gridColVMinWarm.OptionsFilter.AllowFilter = False
        Me.gridColVMinWarm.Visible = True
        Me.gridColVMinWarm.Width = 160
        '
        'gridColVMaxWarm
        '
        Me.gridColVMaxWarm.AppearanceCell.Options.UseTextOptions = True
        Me.gridColVMaxWarm.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColVMaxWarm.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.gridColVMaxWarm.AppearanceHeader.Options.UseFont = True
        Me.gridColVMaxWarm.Caption = "Vmax"
        Me.gridColVMaxWarm.FieldName = "VMaxBis"
        Me.gridColVMaxWarm.Name = "gridColVMaxWarm"
        Me.gridColVMaxWarm.OptionsColumn.AllowEdit = False
        Me.gridColVMaxWarm.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColVMaxWarm.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColVMaxWarm.OptionsColumn.AllowMove = False
        Me.gridColVMaxWarm.OptionsColumn.AllowShowHide = False
        Me.gridColVMaxWarm.OptionsColumn.ReadOnly = True
        Me.gridColVMaxWarm.OptionsColumn.ShowInCustomizationForm = False
        Me.gridColVMaxWarm.OptionsFilter.AllowAutoFilter = False
        Me.gridColVMaxWarm.OptionsFilter.AllowFilter = False
        Me.gridColVMaxWarm.Visible = True
        Me.gridColVMaxWarm.Width = 160
        '
        'GridBandVKalt
        '
        Me.GridBandVKalt.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GridBandVKalt.AppearanceHeader.Options.UseFont = True
        Me.GridBandVKalt.AppearanceHeader.Options.UseTextOptions = True
        Me.GridBandVKalt.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridBandVKalt.Caption = "Vkalt"
        Me.GridBandVKalt.Columns.Add(Me.gridColVMinKalt)
        Me.GridBandVKalt.Columns.Add(Me.gridColVMaxKalt)
        Me.GridBandVKalt.Name = "GridBandVKalt"
        Me.GridBandVKalt.OptionsBand.AllowHotTrack = False
        Me.GridBandVKalt.OptionsBand.AllowMove = False
        Me.GridBandVKalt.OptionsBand.AllowPress = False
        Me.GridBandVKalt.OptionsBand.ShowInCustomizationForm = False
        Me.GridBandVKalt.Visible = False
        Me.GridBandVKalt.VisibleIndex = -1
        Me.GridBandVKalt.Width = 320
        '
        'gridColVMinKalt
        '
        Me.gridColVMinKalt.AppearanceCell.Options.UseTextOptions = True
        Me.gridColVMinKalt.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColVMinKalt.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.gridColVMinKalt.AppearanceHeader.Options.UseFont = True
        Me.gridColVMinKalt.Caption = "Vmin"
        Me.gridColVMinKalt.FieldName = "VMinVon"
        Me.gridColVMinKalt.Name = "gridColVMinKalt"
        Me.gridColVMinKalt.OptionsColumn.AllowEdit = False
        Me.gridColVMinKalt.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColVMinKalt.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColVMinKalt.OptionsColumn.AllowMove = False
        Me.gridColVMinKalt.OptionsColumn.AllowShowHide = False
        Me.gridColVMinKalt.OptionsColumn.ReadOnly = True
        Me.gridColVMinKalt.OptionsColumn.ShowInCustomizationForm = False
        Me.gridColVMinKalt.OptionsFilter.AllowAutoFilter = False
        Me.gridColVMinKalt.OptionsFilter.AllowFilter = False
        Me.gridColVMinKalt.Visible = True
        Me.gridColVMinKalt.Width = 160
        '
        'gridColVMaxKalt
        '
        Me.gridColVMaxKalt.AppearanceCell.Options.UseTextOptions = True
        Me.gridColVMaxKalt.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColVMaxKalt.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.gridColVMaxKalt.AppearanceHeader.Options.UseFont = True
        Me.gridColVMaxKalt.Caption = "Vmax"
        Me.gridColVMaxKalt.FieldName = "VMinBis"
        Me.gridColVMaxKalt.Name = "gridColVMaxKalt"
        Me.gridColVMaxKalt.OptionsColumn.AllowEdit = False
        Me.gridColVMaxKalt.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColVMaxKalt.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColVMaxKalt.OptionsColumn.AllowMove = False
        Me.gridColVMaxKalt.OptionsColumn.AllowShowHide = False
        Me.gridColVMaxKalt.OptionsColumn.ReadOnly = True
        Me.gridColVMaxKalt.OptionsColumn.ShowInCustomizationForm = False
        Me.gridColVMaxKalt.OptionsFilter.AllowAutoFilter = False
        Me.gridColVMaxKalt.OptionsFilter.AllowFilter = False
        Me.gridColVMaxKalt.Visible = True
        Me.gridColVMaxKalt.Width = 160
        '
        'GridBandDB
        '
        Me.GridBandDB.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridBandDB.AppearanceHeader.Options.UseFont = True
        Me.GridBandDB.AppearanceHeader.Options.UseTextOptions = True
        Me.GridBandDB.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridBandDB.AppearanceHeader.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.GridBandDB.Caption = "Lp [dB(A)]"
        Me.GridBandDB.Columns.Add(Me.dbgenColumn)
        Me.GridBandDB.Columns.Add(Me.dbradColumn)
        Me.GridBandDB.MinWidth = 100
        Me.GridBandDB.Name = "GridBandDB"
        Me.GridBandDB.OptionsBand.AllowHotTrack = False
        Me.GridBandDB.OptionsBand.AllowMove = False
        Me.GridBandDB.OptionsBand.AllowPress = False
        Me.GridBandDB.OptionsBand.FixedWidth = True
        Me.GridBandDB.OptionsBand.ShowInCustomizationForm = False
        Me.GridBandDB.VisibleIndex = 4
        Me.GridBandDB.Width = 100
        '
        'dbgenColumn
        '
        Me.dbgenColumn.AppearanceCell.Options.UseTextOptions = True
        Me.dbgenColumn.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.dbgenColumn.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dbgenColumn.AppearanceHeader.Options.UseFont = True
        Me.dbgenColumn.AppearanceHeader.Options.UseTextOptions = True
        Me.dbgenColumn.AppearanceHeader.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.dbgenColumn.Caption = "generated"
        Me.dbgenColumn.FieldName = "dbgen"
        Me.dbgenColumn.Name = "dbgenColumn"
        Me.dbgenColumn.OptionsColumn.FixedWidth = True
        Me.dbgenColumn.Visible = True
        Me.dbgenColumn.Width = 50
        '
        'dbradColumn
        '
        Me.dbradColumn.AppearanceCell.Options.UseTextOptions = True
        Me.dbradColumn.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.dbradColumn.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dbradColumn.AppearanceHeader.Options.UseFont = True
        Me.dbradColumn.AppearanceHeader.Options.UseTextOptions = True
        Me.dbradColumn.AppearanceHeader.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.dbradColumn.Caption = "radiated"
        Me.dbradColumn.FieldName = "dbrad"
        Me.dbradColumn.Name = "dbradColumn"
        Me.dbradColumn.OptionsColumn.FixedWidth = True
        Me.dbradColumn.Visible = True
        Me.dbradColumn.Width = 50
        '
        'GridBandPrice
        '
        Me.GridBandPrice.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GridBandPrice.AppearanceHeader.Options.UseFont = True
        Me.GridBandPrice.AppearanceHeader.Options.UseTextOptions = True
        Me.GridBandPrice.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridBandPrice.Caption = "Price"
        Me.GridBandPrice.Columns.Add(Me.gridcolPrice)
        Me.GridBandPrice.Name = "GridBandPrice"
        Me.GridBandPrice.OptionsBand.AllowMove = False
        Me.GridBandPrice.OptionsBand.AllowSize = False
        Me.GridBandPrice.OptionsBand.FixedWidth = True
        Me.GridBandPrice.OptionsBand.ShowInCustomizationForm = False
        Me.GridBandPrice.Visible = False
        Me.GridBandPrice.VisibleIndex = -1
        Me.GridBandPrice.Width = 75
        '
        'gridcolPrice
        '
        Me.gridcolPrice.Caption = "Price"
        Me.gridcolPrice.FieldName = "Price"
        Me.gridcolPrice.Name = "gridcolPrice"
        Me.gridcolPrice.OptionsColumn.AllowEdit = False
        Me.gridcolPrice.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolPrice.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridcolPrice.OptionsColumn.ReadOnly = True
        Me.gridcolPrice.OptionsColumn.ShowCaption = False
        Me.gridcolPrice.OptionsColumn.ShowInCustomizationForm = False
        Me.gridcolPrice.OptionsFilter.AllowAutoFilter = False
        Me.gridcolPrice.OptionsFilter.AllowFilter = False
        Me.gridcolPrice.Visible = True
        '
        'TTCombo
        '
        Me.TTCombo.AutomaticDelay = 1000
        '
        'LabControlLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "LabControlLayout"
        Me.Size = New System.Drawing.Size(711, 626)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.grpMediaControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMediaControl.ResumeLayout(False)
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInput.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlComponents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupModuleExpansions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupVolumeFlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupAcousticInputData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.grpVolumeFlowControllerResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpVolumeFlowControllerResult.ResumeLayout(False)
        Me.grpVolumeFlowControllerResult.PerformLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grbFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridVFCSelection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridviewVFCSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpMediaControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpInput As DevExpress.XtraEditors.GroupControl
    Friend WithEvents MediaViewer1 As CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents grpVolumeFlowControllerResult As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grbFilter As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TTCombo As System.Windows.Forms.ToolTip
    Friend WithEvents gridVFCSelection As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridviewVFCSelection As DevExpress.XtraGrid.Views.BandedGrid.BandedGridView
    Friend WithEvents gridcolSerie As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcolSize As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcolVminFrom As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcolVMinTo As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcolVMaxFrom As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcolVMaxTo As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcollsminfrom As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcollsminto As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcollsmaxfrom As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcollsmaxto As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcolSortedSize As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents dbgenColumn As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents dbradColumn As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridcolPrice As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GroupControlComponents As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GroupModuleExpansions As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GroupVolumeFlow As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GroupAcousticInputData As DevExpress.XtraLayout.LayoutControlGroup

    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gridColVMinKalt As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColVMaxKalt As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColVMinWarm As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColVMaxWarm As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridBandSerie As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents GridBandSize As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents GridBandVMin As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents GridBandVmax As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents GridBand5 As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents GridBand2 As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandSortSize As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents GridBandVKalt As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents GridBandVWarm As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents GridBandDB As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents GridBandPrice As DevExpress.XtraGrid.Views.BandedGrid.GridBand
End Class
