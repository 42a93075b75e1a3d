<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DuctInstallationResultControl
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            If _PriceBroker IsNot Nothing Then
                _PriceBroker.Dispose()
            End If
            _PriceBroker = Nothing
        End If

        Me.RemoveEventHandler()

        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.gridProductData = New DevExpress.XtraGrid.GridControl()
        Me.gridViewFilterSize = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridView()
        Me.gridBandSizeFilterView = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.columnWidth = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnHeight = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnDepth = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandFilterSizeFilterView = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.columnFilterWidth = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnFilterHeight = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnFilterDepth = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandVolumeFlowFilterView = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.columnVMax = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandMediaCapacity = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.columnNumber = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandCasingsFilterView = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.columnCasings = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandWeightFilterView = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.columnWeight = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandPriceFilterView = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.columnPrice = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnSerie = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnVertical = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnHorizontal = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnTotal = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnSeries = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnLaenge = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnBreite = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.columnHoehe = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridViewProductData = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridView()
        Me.GridBandSize = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridColWidth = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColHeight = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColDepth = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandVolumeflow = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridColVolumeFlow = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandQuantity = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridColCellframesHorizontal = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColCellframesVertical = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColCellframesTotal = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandWeight = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridColWeight = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBandPrice = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridColPrice = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColCodeNumber = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColSeries = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColMediaCapacity = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColFilterWidth = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColFilterHeight = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridColFilterDepth = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColUnit_L = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColUnit_b = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColUnit_h = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.bmContext = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.ctxGrid = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.gridProductData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewFilterSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewProductData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bmContext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gridProductData
        '
        Me.gridProductData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridProductData.Location = New System.Drawing.Point(0, 0)
        Me.gridProductData.MainView = Me.gridViewProductData
        Me.gridProductData.Name = "gridProductData"
        Me.gridProductData.Size = New System.Drawing.Size(676, 268)
        Me.gridProductData.TabIndex = 0
        Me.gridProductData.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewFilterSize, Me.gridViewProductData})
        '
        'gridViewFilterSize
        '
        Me.gridViewFilterSize.Appearance.FocusedCell.Options.UseBackColor = True
        Me.gridViewFilterSize.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.gridBandSizeFilterView, Me.gridBandFilterSizeFilterView, Me.gridBandVolumeFlowFilterView, Me.gridBandMediaCapacity, Me.gridBandCasingsFilterView, Me.gridBandWeightFilterView, Me.gridBandPriceFilterView})
        Me.gridViewFilterSize.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gridViewFilterSize.Columns.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn() {Me.columnWidth, Me.columnHeight, Me.columnDepth, Me.columnSerie, Me.columnVMax, Me.columnVertical, Me.columnHorizontal, Me.columnTotal, Me.columnWeight, Me.columnSeries, Me.columnPrice, Me.columnNumber, Me.columnFilterWidth, Me.columnFilterHeight, Me.columnFilterDepth, Me.columnLaenge, Me.columnBreite, Me.columnHoehe, Me.columnCasings})
        Me.gridViewFilterSize.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gridViewFilterSize.GridControl = Me.gridProductData
        Me.gridViewFilterSize.Name = "gridViewFilterSize"
        Me.gridViewFilterSize.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewFilterSize.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewFilterSize.OptionsBehavior.Editable = False
        Me.gridViewFilterSize.OptionsBehavior.ReadOnly = True
        Me.gridViewFilterSize.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewFilterSize.OptionsCustomization.AllowFilter = False
        Me.gridViewFilterSize.OptionsCustomization.AllowGroup = False
        Me.gridViewFilterSize.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridViewFilterSize.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gridViewFilterSize.OptionsFilter.AllowFilterEditor = False
        Me.gridViewFilterSize.OptionsFilter.AllowMRUFilterList = False
        Me.gridViewFilterSize.OptionsFind.AllowFindPanel = False
        Me.gridViewFilterSize.OptionsFind.HighlightFindResults = False
        Me.gridViewFilterSize.OptionsMenu.EnableColumnMenu = False
        Me.gridViewFilterSize.OptionsMenu.EnableFooterMenu = False
        Me.gridViewFilterSize.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridViewFilterSize.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gridViewFilterSize.OptionsMenu.ShowDateTimeGroupIntervalItems = False
        Me.gridViewFilterSize.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.gridViewFilterSize.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewFilterSize.OptionsView.ShowDetailButtons = False
        Me.gridViewFilterSize.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gridViewFilterSize.OptionsView.ShowGroupPanel = False
        Me.gridViewFilterSize.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.columnSerie, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'gridBandSizeFilterView
        '
        Me.gridBandSizeFilterView.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandSizeFilterView.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandSizeFilterView.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandSizeFilterView.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.gridBandSizeFilterView.Caption = "Size"
        Me.gridBandSizeFilterView.Columns.Add(Me.columnWidth)
        Me.gridBandSizeFilterView.Columns.Add(Me.columnHeight)
        Me.gridBandSizeFilterView.Columns.Add(Me.columnDepth)
        Me.gridBandSizeFilterView.MinWidth = 129
        Me.gridBandSizeFilterView.Name = "gridBandSizeFilterView"
        Me.gridBandSizeFilterView.OptionsBand.AllowHotTrack = False
        Me.gridBandSizeFilterView.OptionsBand.AllowMove = False
        Me.gridBandSizeFilterView.OptionsBand.AllowPress = False
        Me.gridBandSizeFilterView.OptionsBand.AllowSize = False
        Me.gridBandSizeFilterView.OptionsBand.ShowInCustomizationForm = False
        Me.gridBandSizeFilterView.Width = 198
        '
        'columnWidth
        '
        Me.columnWidth.AppearanceCell.Options.UseTextOptions = True
        Me.columnWidth.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnWidth.AppearanceHeader.Options.UseTextOptions = True
        Me.columnWidth.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnWidth.Caption = "Width"
        Me.columnWidth.FieldName = "Width"
        Me.columnWidth.MinWidth = 30
        Me.columnWidth.Name = "columnWidth"
        Me.columnWidth.OptionsColumn.AllowMove = False
        Me.columnWidth.OptionsColumn.AllowSize = False
        Me.columnWidth.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnWidth.Visible = True
        Me.columnWidth.Width = 66
        '
        'columnHeight
        '
        Me.columnHeight.AppearanceCell.Options.UseTextOptions = True
        Me.columnHeight.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnHeight.AppearanceHeader.Options.UseTextOptions = True
        Me.columnHeight.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnHeight.Caption = "Height"
        Me.columnHeight.FieldName = "Height"
        Me.columnHeight.MinWidth = 30
        Me.columnHeight.Name = "columnHeight"
        Me.columnHeight.OptionsColumn.AllowMove = False
        Me.columnHeight.OptionsColumn.AllowSize = False
        Me.columnHeight.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnHeight.Visible = True
        Me.columnHeight.Width = 66
        '
        'columnDepth
        '
        Me.columnDepth.AppearanceCell.Options.UseTextOptions = True
        Me.columnDepth.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnDepth.AppearanceHeader.Options.UseTextOptions = True
        Me.columnDepth.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnDepth.Caption = "Depth"
        Me.columnDepth.FieldName = "Depth"
        Me.columnDepth.MinWidth = 30
        Me.columnDepth.Name = "columnDepth"
        Me.columnDepth.OptionsColumn.AllowMove = False
        Me.columnDepth.OptionsColumn.AllowSize = False
        Me.columnDepth.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnDepth.Visible = True
        Me.columnDepth.Width = 66
        '
        'gridBandFilterSizeFilterView
        '
        Me.gridBandFilterSizeFilterView.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandFilterSizeFilterView.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandFilterSizeFilterView.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandFilterSizeFilterView.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.gridBandFilterSizeFilterView.Caption = "Filtersize"
        Me.gridBandFilterSizeFilterView.Columns.Add(Me.columnFilterWidth)
        Me.gridBandFilterSizeFilterView.Columns.Add(Me.columnFilterHeight)
        Me.gridBandFilterSizeFilterView.Columns.Add(Me.columnFilterDepth)
        Me.gridBandFilterSizeFilterView.MinWidth = 20
        Me.gridBandFilterSizeFilterView.Name = "gridBandFilterSizeFilterView"
        Me.gridBandFilterSizeFilterView.OptionsBand.AllowHotTrack = False
        Me.gridBandFilterSizeFilterView.OptionsBand.AllowMove = False
        Me.gridBandFilterSizeFilterView.OptionsBand.AllowPress = False
        Me.gridBandFilterSizeFilterView.OptionsBand.AllowSize = False
        Me.gridBandFilterSizeFilterView.OptionsBand.ShowInCustomizationForm = False
        Me.gridBandFilterSizeFilterView.RowCount = 2
        Me.gridBandFilterSizeFilterView.Width = 198
        '
        'columnFilterWidth
        '
        Me.columnFilterWidth.AppearanceHeader.Options.UseTextOptions = True
        Me.columnFilterWidth.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnFilterWidth.Caption = "W"
        Me.columnFilterWidth.FieldName = "FilterWidth"
        Me.columnFilterWidth.MinWidth = 30
        Me.columnFilterWidth.Name = "columnFilterWidth"
        Me.columnFilterWidth.OptionsColumn.AllowMove = False
        Me.columnFilterWidth.OptionsColumn.AllowSize = False
        Me.columnFilterWidth.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnFilterWidth.Visible = True
        Me.columnFilterWidth.Width = 66
        '
        'columnFilterHeight
        '
        Me.columnFilterHeight.AppearanceHeader.Options.UseTextOptions = True
        Me.columnFilterHeight.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnFilterHeight.Caption = "H"
        Me.columnFilterHeight.FieldName = "FilterHeight"
        Me.columnFilterHeight.MinWidth = 30
        Me.columnFilterHeight.Name = "columnFilterHeight"
        Me.columnFilterHeight.OptionsColumn.AllowMove = False
        Me.columnFilterHeight.OptionsColumn.AllowSize = False
        Me.columnFilterHeight.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnFilterHeight.Visible = True
        Me.columnFilterHeight.Width = 66
        '
        'columnFilterDepth
        '
        Me.columnFilterDepth.AppearanceHeader.Options.UseTextOptions = True
        Me.columnFilterDepth.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnFilterDepth.Caption = "D"
        Me.columnFilterDepth.FieldName = "FilterDepth"
        Me.columnFilterDepth.MinWidth = 30
        Me.columnFilterDepth.Name = "columnFilterDepth"
        Me.columnFilterDepth.OptionsColumn.AllowMove = False
        Me.columnFilterDepth.OptionsColumn.AllowSize = False
        Me.columnFilterDepth.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnFilterDepth.Visible = True
        Me.columnFilterDepth.Width = 66
        '
        'gridBandVolumeFlowFilterView
        '
        Me.gridBandVolumeFlowFilterView.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandVolumeFlowFilterView.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandVolumeFlowFilterView.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandVolumeFlowFilterView.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.gridBandVolumeFlowFilterView.Caption = "Nominal volume flow"
        Me.gridBandVolumeFlowFilterView.Columns.Add(Me.columnVMax)
        Me.gridBandVolumeFlowFilterView.MinWidth = 40
        Me.gridBandVolumeFlowFilterView.Name = "gridBandVolumeFlowFilterView"
        Me.gridBandVolumeFlowFilterView.OptionsBand.AllowHotTrack = False
        Me.gridBandVolumeFlowFilterView.OptionsBand.AllowMove = False
        Me.gridBandVolumeFlowFilterView.OptionsBand.AllowPress = False
        Me.gridBandVolumeFlowFilterView.OptionsBand.AllowSize = False
        Me.gridBandVolumeFlowFilterView.OptionsBand.ShowInCustomizationForm = False
        Me.gridBandVolumeFlowFilterView.RowCount = 2
        Me.gridBandVolumeFlowFilterView.Width = 122
        '
        'columnVMax
        '
        Me.columnVMax.AppearanceCell.Options.UseTextOptions = True
        Me.columnVMax.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnVMax.AppearanceHeader.Options.UseTextOptions = True
        Me.columnVMax.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnVMax.FieldName = "Volumeflow"
        Me.columnVMax.MinWidth = 30
        Me.columnVMax.Name = "columnVMax"
        Me.columnVMax.OptionsColumn.AllowMove = False
        Me.columnVMax.OptionsColumn.AllowSize = False
        Me.columnVMax.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnVMax.OptionsColumn.ShowCaption = False
        Me.columnVMax.Visible = True
        Me.columnVMax.Width = 122
        '
        'gridBandMediaCapacity
        '
        Me.gridBandMediaCapacity.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandMediaCapacity.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandMediaCapacity.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandMediaCapacity.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.gridBandMediaCapacity.Caption = "filter units"
        Me.gridBandMediaCapacity.Columns.Add(Me.columnNumber)
        Me.gridBandMediaCapacity.ImageAlignment = System.Drawing.StringAlignment.Center
        Me.gridBandMediaCapacity.MinWidth = 40
        Me.gridBandMediaCapacity.Name = "gridBandMediaCapacity"
        Me.gridBandMediaCapacity.OptionsBand.AllowHotTrack = False
        Me.gridBandMediaCapacity.OptionsBand.AllowMove = False
        Me.gridBandMediaCapacity.OptionsBand.AllowPress = False
        Me.gridBandMediaCapacity.OptionsBand.AllowSize = False
        Me.gridBandMediaCapacity.OptionsBand.ShowInCustomizationForm = False
        Me.gridBandMediaCapacity.RowCount = 2
        Me.gridBandMediaCapacity.Visible = False
        Me.gridBandMediaCapacity.Width = 40
        '
        'columnNumber
        '
        Me.columnNumber.AppearanceCell.Options.UseTextOptions = True
        Me.columnNumber.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnNumber.AppearanceHeader.Options.UseTextOptions = True
        Me.columnNumber.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnNumber.Caption = "Number"
        Me.columnNumber.FieldName = "MediaCapacity"
        Me.columnNumber.MinWidth = 30
        Me.columnNumber.Name = "columnNumber"
        Me.columnNumber.OptionsColumn.AllowMove = False
        Me.columnNumber.OptionsColumn.AllowSize = False
        Me.columnNumber.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnNumber.OptionsColumn.FixedWidth = True
        Me.columnNumber.Visible = True
        Me.columnNumber.Width = 35
        '
        'gridBandCasingsFilterView
        '
        Me.gridBandCasingsFilterView.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandCasingsFilterView.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandCasingsFilterView.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandCasingsFilterView.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.gridBandCasingsFilterView.Caption = "Number of casings"
        Me.gridBandCasingsFilterView.Columns.Add(Me.columnCasings)
        Me.gridBandCasingsFilterView.MinWidth = 46
        Me.gridBandCasingsFilterView.Name = "gridBandCasingsFilterView"
        Me.gridBandCasingsFilterView.OptionsBand.AllowHotTrack = False
        Me.gridBandCasingsFilterView.OptionsBand.AllowMove = False
        Me.gridBandCasingsFilterView.OptionsBand.AllowPress = False
        Me.gridBandCasingsFilterView.OptionsBand.AllowSize = False
        Me.gridBandCasingsFilterView.OptionsBand.FixedWidth = True
        Me.gridBandCasingsFilterView.OptionsBand.ShowInCustomizationForm = False
        Me.gridBandCasingsFilterView.Visible = False
        Me.gridBandCasingsFilterView.Width = 75
        '
        'columnCasings
        '
        Me.columnCasings.AppearanceCell.Options.UseTextOptions = True
        Me.columnCasings.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnCasings.AppearanceHeader.Options.UseTextOptions = True
        Me.columnCasings.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnCasings.Caption = "Casings"
        Me.columnCasings.FieldName = "Casings"
        Me.columnCasings.MinWidth = 30
        Me.columnCasings.Name = "columnCasings"
        Me.columnCasings.OptionsColumn.AllowMove = False
        Me.columnCasings.OptionsColumn.AllowSize = False
        Me.columnCasings.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnCasings.OptionsColumn.ShowCaption = False
        Me.columnCasings.Visible = True
        '
        'gridBandWeightFilterView
        '
        Me.gridBandWeightFilterView.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandWeightFilterView.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandWeightFilterView.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandWeightFilterView.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.gridBandWeightFilterView.Caption = "Weight Approx."
        Me.gridBandWeightFilterView.Columns.Add(Me.columnWeight)
        Me.gridBandWeightFilterView.MinWidth = 46
        Me.gridBandWeightFilterView.Name = "gridBandWeightFilterView"
        Me.gridBandWeightFilterView.OptionsBand.AllowHotTrack = False
        Me.gridBandWeightFilterView.OptionsBand.AllowMove = False
        Me.gridBandWeightFilterView.OptionsBand.AllowPress = False
        Me.gridBandWeightFilterView.OptionsBand.AllowSize = False
        Me.gridBandWeightFilterView.OptionsBand.FixedWidth = True
        Me.gridBandWeightFilterView.OptionsBand.ShowInCustomizationForm = False
        '
        'columnWeight
        '
        Me.columnWeight.AppearanceCell.Options.UseTextOptions = True
        Me.columnWeight.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnWeight.AppearanceHeader.Options.UseTextOptions = True
        Me.columnWeight.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnWeight.Caption = "Weight"
        Me.columnWeight.FieldName = "Weight"
        Me.columnWeight.MinWidth = 30
        Me.columnWeight.Name = "columnWeight"
        Me.columnWeight.OptionsColumn.AllowMove = False
        Me.columnWeight.OptionsColumn.AllowSize = False
        Me.columnWeight.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnWeight.OptionsColumn.ShowCaption = False
        Me.columnWeight.Visible = True
        Me.columnWeight.Width = 70
        '
        'gridBandPriceFilterView
        '
        Me.gridBandPriceFilterView.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandPriceFilterView.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandPriceFilterView.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandPriceFilterView.Caption = "Prices"
        Me.gridBandPriceFilterView.Columns.Add(Me.columnPrice)
        Me.gridBandPriceFilterView.MinWidth = 20
        Me.gridBandPriceFilterView.Name = "gridBandPriceFilterView"
        Me.gridBandPriceFilterView.OptionsBand.AllowHotTrack = False
        Me.gridBandPriceFilterView.OptionsBand.AllowMove = False
        Me.gridBandPriceFilterView.OptionsBand.AllowPress = False
        Me.gridBandPriceFilterView.OptionsBand.AllowSize = False
        Me.gridBandPriceFilterView.OptionsBand.ShowInCustomizationForm = False
        Me.gridBandPriceFilterView.Width = 72
        '
        'columnPrice
        '
        Me.columnPrice.AppearanceCell.Options.UseTextOptions = True
        Me.columnPrice.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnPrice.AppearanceHeader.Options.UseTextOptions = True
        Me.columnPrice.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnPrice.FieldName = "Price"
        Me.columnPrice.Name = "columnPrice"
        Me.columnPrice.OptionsColumn.AllowMove = False
        Me.columnPrice.OptionsColumn.AllowSize = False
        Me.columnPrice.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnPrice.OptionsColumn.ShowCaption = False
        Me.columnPrice.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
        Me.columnPrice.Visible = True
        Me.columnPrice.Width = 72
        '
        'columnSerie
        '
        Me.columnSerie.AppearanceCell.Options.UseTextOptions = True
        Me.columnSerie.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnSerie.AppearanceHeader.Options.UseTextOptions = True
        Me.columnSerie.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnSerie.FieldName = "Serie"
        Me.columnSerie.Name = "columnSerie"
        Me.columnSerie.OptionsColumn.AllowMove = False
        Me.columnSerie.OptionsColumn.AllowSize = False
        Me.columnSerie.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnSerie.OptionsColumn.ShowCaption = False
        Me.columnSerie.Visible = True
        Me.columnSerie.Width = 40
        '
        'columnVertical
        '
        Me.columnVertical.AppearanceCell.Options.UseTextOptions = True
        Me.columnVertical.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnVertical.AppearanceHeader.Options.UseTextOptions = True
        Me.columnVertical.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnVertical.Caption = "vertical"
        Me.columnVertical.FieldName = "DisplayCellframe_V"
        Me.columnVertical.MinWidth = 30
        Me.columnVertical.Name = "columnVertical"
        Me.columnVertical.OptionsColumn.AllowMove = False
        Me.columnVertical.OptionsColumn.AllowSize = False
        Me.columnVertical.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnVertical.Visible = True
        Me.columnVertical.Width = 41
        '
        'columnHorizontal
        '
        Me.columnHorizontal.AppearanceCell.Options.UseTextOptions = True
        Me.columnHorizontal.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnHorizontal.AppearanceHeader.Options.UseTextOptions = True
        Me.columnHorizontal.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnHorizontal.Caption = "horizontal"
        Me.columnHorizontal.FieldName = "DisplayCellframe_H"
        Me.columnHorizontal.MinWidth = 30
        Me.columnHorizontal.Name = "columnHorizontal"
        Me.columnHorizontal.OptionsColumn.AllowMove = False
        Me.columnHorizontal.OptionsColumn.AllowSize = False
        Me.columnHorizontal.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnHorizontal.Visible = True
        Me.columnHorizontal.Width = 41
        '
        'columnTotal
        '
        Me.columnTotal.AppearanceCell.Options.UseTextOptions = True
        Me.columnTotal.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnTotal.AppearanceHeader.Options.UseTextOptions = True
        Me.columnTotal.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.columnTotal.Caption = "total"
        Me.columnTotal.FieldName = "DisplayCellframeTotal"
        Me.columnTotal.MinWidth = 30
        Me.columnTotal.Name = "columnTotal"
        Me.columnTotal.OptionsColumn.AllowMove = False
        Me.columnTotal.OptionsColumn.AllowSize = False
        Me.columnTotal.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnTotal.Visible = True
        Me.columnTotal.Width = 83
        '
        'columnSeries
        '
        Me.columnSeries.Caption = "gridColSeries"
        Me.columnSeries.FieldName = "FullSeries"
        Me.columnSeries.Name = "columnSeries"
        Me.columnSeries.Width = 20
        '
        'columnLaenge
        '
        Me.columnLaenge.Caption = "L"
        Me.columnLaenge.FieldName = "L"
        Me.columnLaenge.Name = "columnLaenge"
        Me.columnLaenge.OptionsColumn.AllowMove = False
        Me.columnLaenge.OptionsColumn.AllowSize = False
        Me.columnLaenge.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnLaenge.Visible = True
        Me.columnLaenge.Width = 20
        '
        'columnBreite
        '
        Me.columnBreite.Caption = "b"
        Me.columnBreite.FieldName = "B"
        Me.columnBreite.Name = "columnBreite"
        Me.columnBreite.OptionsColumn.AllowMove = False
        Me.columnBreite.OptionsColumn.AllowSize = False
        Me.columnBreite.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnBreite.Visible = True
        Me.columnBreite.Width = 20
        '
        'columnHoehe
        '
        Me.columnHoehe.Caption = "h"
        Me.columnHoehe.FieldName = "H"
        Me.columnHoehe.Name = "columnHoehe"
        Me.columnHoehe.OptionsColumn.AllowMove = False
        Me.columnHoehe.OptionsColumn.AllowSize = False
        Me.columnHoehe.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.columnHoehe.Visible = True
        Me.columnHoehe.Width = 22
        '
        'gridViewProductData
        '
        Me.gridViewProductData.Appearance.FocusedCell.Options.UseBackColor = True
        Me.gridViewProductData.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.GridBandSize, Me.gridBandVolumeflow, Me.gridBandQuantity, Me.gridBandWeight, Me.gridBandPrice})
        Me.gridViewProductData.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gridViewProductData.Columns.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn() {Me.gridColWidth, Me.gridColHeight, Me.gridColDepth, Me.gridColCodeNumber, Me.gridColVolumeFlow, Me.gridColCellframesVertical, Me.gridColCellframesHorizontal, Me.gridColCellframesTotal, Me.gridColWeight, Me.gridColSeries, Me.gridColPrice, Me.gridColMediaCapacity, Me.gridColFilterWidth, Me.gridColFilterHeight, Me.gridColFilterDepth, Me.GridColUnit_L, Me.GridColUnit_b, Me.GridColUnit_h})
        Me.gridViewProductData.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gridViewProductData.GridControl = Me.gridProductData
        Me.gridViewProductData.Name = "gridViewProductData"
        Me.gridViewProductData.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewProductData.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewProductData.OptionsBehavior.Editable = False
        Me.gridViewProductData.OptionsBehavior.ReadOnly = True
        Me.gridViewProductData.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewProductData.OptionsCustomization.AllowFilter = False
        Me.gridViewProductData.OptionsCustomization.AllowGroup = False
        Me.gridViewProductData.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridViewProductData.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gridViewProductData.OptionsFilter.AllowFilterEditor = False
        Me.gridViewProductData.OptionsFilter.AllowMRUFilterList = False
        Me.gridViewProductData.OptionsFind.AllowFindPanel = False
        Me.gridViewProductData.OptionsFind.HighlightFindResults = False
        Me.gridViewProductData.OptionsMenu.EnableColumnMenu = False
        Me.gridViewProductData.OptionsMenu.EnableFooterMenu = False
        Me.gridViewProductData.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridViewProductData.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gridViewProductData.OptionsMenu.ShowDateTimeGroupIntervalItems = False
        Me.gridViewProductData.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.gridViewProductData.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewProductData.OptionsView.ShowDetailButtons = False
        Me.gridViewProductData.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gridViewProductData.OptionsView.ShowGroupPanel = False
        Me.gridViewProductData.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.gridColWidth, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridBandSize
        '
        Me.GridBandSize.AppearanceHeader.Options.UseTextOptions = True
        Me.GridBandSize.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridBandSize.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.GridBandSize.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.GridBandSize.Caption = "Size"
        Me.GridBandSize.Columns.Add(Me.gridColWidth)
        Me.GridBandSize.Columns.Add(Me.gridColHeight)
        Me.GridBandSize.Columns.Add(Me.gridColDepth)
        Me.GridBandSize.MinWidth = 129
        Me.GridBandSize.Name = "GridBandSize"
        Me.GridBandSize.OptionsBand.AllowHotTrack = False
        Me.GridBandSize.OptionsBand.AllowMove = False
        Me.GridBandSize.OptionsBand.AllowPress = False
        Me.GridBandSize.OptionsBand.AllowSize = False
        Me.GridBandSize.OptionsBand.ShowInCustomizationForm = False
        Me.GridBandSize.Width = 210
        '
        'gridColWidth
        '
        Me.gridColWidth.AppearanceCell.Options.UseTextOptions = True
        Me.gridColWidth.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColWidth.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColWidth.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColWidth.Caption = "Width"
        Me.gridColWidth.FieldName = "Width"
        Me.gridColWidth.MinWidth = 30
        Me.gridColWidth.Name = "gridColWidth"
        Me.gridColWidth.OptionsColumn.AllowMove = False
        Me.gridColWidth.OptionsColumn.AllowSize = False
        Me.gridColWidth.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColWidth.Visible = True
        Me.gridColWidth.Width = 70
        '
        'gridColHeight
        '
        Me.gridColHeight.AppearanceCell.Options.UseTextOptions = True
        Me.gridColHeight.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColHeight.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColHeight.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColHeight.Caption = "Height"
        Me.gridColHeight.FieldName = "Height"
        Me.gridColHeight.MinWidth = 30
        Me.gridColHeight.Name = "gridColHeight"
        Me.gridColHeight.OptionsColumn.AllowMove = False
        Me.gridColHeight.OptionsColumn.AllowSize = False
        Me.gridColHeight.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColHeight.Visible = True
        Me.gridColHeight.Width = 70
        '
        'gridColDepth
        '
        Me.gridColDepth.AppearanceCell.Options.UseTextOptions = True
        Me.gridColDepth.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColDepth.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColDepth.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColDepth.Caption = "Depth"
        Me.gridColDepth.FieldName = "Depth"
        Me.gridColDepth.MinWidth = 30
        Me.gridColDepth.Name = "gridColDepth"
        Me.gridColDepth.OptionsColumn.AllowMove = False
        Me.gridColDepth.OptionsColumn.AllowSize = False
        Me.gridColDepth.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColDepth.Visible = True
        Me.gridColDepth.Width = 70
        '
        'gridBandVolumeflow
        '
        Me.gridBandVolumeflow.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandVolumeflow.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandVolumeflow.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandVolumeflow.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.gridBandVolumeflow.Caption = "Nominal volume flow"
        Me.gridBandVolumeflow.Columns.Add(Me.gridColVolumeFlow)
        Me.gridBandVolumeflow.MinWidth = 40
        Me.gridBandVolumeflow.Name = "gridBandVolumeflow"
        Me.gridBandVolumeflow.OptionsBand.AllowHotTrack = False
        Me.gridBandVolumeflow.OptionsBand.AllowMove = False
        Me.gridBandVolumeflow.OptionsBand.AllowPress = False
        Me.gridBandVolumeflow.OptionsBand.AllowSize = False
        Me.gridBandVolumeflow.OptionsBand.ShowInCustomizationForm = False
        Me.gridBandVolumeflow.RowCount = 2
        Me.gridBandVolumeflow.Width = 96
        '
        'gridColVolumeFlow
        '
        Me.gridColVolumeFlow.AppearanceCell.Options.UseTextOptions = True
        Me.gridColVolumeFlow.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColVolumeFlow.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColVolumeFlow.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColVolumeFlow.FieldName = "Volumeflow"
        Me.gridColVolumeFlow.MinWidth = 30
        Me.gridColVolumeFlow.Name = "gridColVolumeFlow"
        Me.gridColVolumeFlow.OptionsColumn.AllowMove = False
        Me.gridColVolumeFlow.OptionsColumn.AllowSize = False
        Me.gridColVolumeFlow.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColVolumeFlow.OptionsColumn.ShowCaption = False
        Me.gridColVolumeFlow.Visible = True
        Me.gridColVolumeFlow.Width = 96
        '
        'gridBandQuantity
        '
        Me.gridBandQuantity.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandQuantity.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandQuantity.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandQuantity.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.gridBandQuantity.Caption = "Quantity Standard cell frame"
        Me.gridBandQuantity.Columns.Add(Me.gridColCellframesHorizontal)
        Me.gridBandQuantity.Columns.Add(Me.gridColCellframesVertical)
        Me.gridBandQuantity.Columns.Add(Me.gridColCellframesTotal)
        Me.gridBandQuantity.MinWidth = 160
        Me.gridBandQuantity.Name = "gridBandQuantity"
        Me.gridBandQuantity.OptionsBand.AllowHotTrack = False
        Me.gridBandQuantity.OptionsBand.AllowMove = False
        Me.gridBandQuantity.OptionsBand.AllowPress = False
        Me.gridBandQuantity.OptionsBand.AllowSize = False
        Me.gridBandQuantity.OptionsBand.ShowInCustomizationForm = False
        Me.gridBandQuantity.Width = 223
        '
        'gridColCellframesHorizontal
        '
        Me.gridColCellframesHorizontal.AppearanceCell.Options.UseTextOptions = True
        Me.gridColCellframesHorizontal.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColCellframesHorizontal.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColCellframesHorizontal.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColCellframesHorizontal.Caption = "horizontal"
        Me.gridColCellframesHorizontal.FieldName = "FramesHorizontally"
        Me.gridColCellframesHorizontal.MinWidth = 30
        Me.gridColCellframesHorizontal.Name = "gridColCellframesHorizontal"
        Me.gridColCellframesHorizontal.OptionsColumn.AllowMove = False
        Me.gridColCellframesHorizontal.OptionsColumn.AllowSize = False
        Me.gridColCellframesHorizontal.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColCellframesHorizontal.Visible = True
        Me.gridColCellframesHorizontal.Width = 65
        '
        'gridColCellframesVertical
        '
        Me.gridColCellframesVertical.AppearanceCell.Options.UseTextOptions = True
        Me.gridColCellframesVertical.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColCellframesVertical.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColCellframesVertical.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColCellframesVertical.Caption = "vertical"
        Me.gridColCellframesVertical.FieldName = "FramesVertical"
        Me.gridColCellframesVertical.MinWidth = 30
        Me.gridColCellframesVertical.Name = "gridColCellframesVertical"
        Me.gridColCellframesVertical.OptionsColumn.AllowMove = False
        Me.gridColCellframesVertical.OptionsColumn.AllowSize = False
        Me.gridColCellframesVertical.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColCellframesVertical.Visible = True
        Me.gridColCellframesVertical.Width = 65
        '
        'gridColCellframesTotal
        '
        Me.gridColCellframesTotal.AppearanceCell.Options.UseTextOptions = True
        Me.gridColCellframesTotal.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColCellframesTotal.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColCellframesTotal.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColCellframesTotal.Caption = "total"
        Me.gridColCellframesTotal.FieldName = "FramesTotal"
        Me.gridColCellframesTotal.MinWidth = 30
        Me.gridColCellframesTotal.Name = "gridColCellframesTotal"
        Me.gridColCellframesTotal.OptionsColumn.AllowMove = False
        Me.gridColCellframesTotal.OptionsColumn.AllowSize = False
        Me.gridColCellframesTotal.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColCellframesTotal.Visible = True
        Me.gridColCellframesTotal.Width = 93
        '
        'gridBandWeight
        '
        Me.gridBandWeight.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandWeight.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandWeight.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandWeight.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.gridBandWeight.Caption = "Weight Approx."
        Me.gridBandWeight.Columns.Add(Me.gridColWeight)
        Me.gridBandWeight.MinWidth = 46
        Me.gridBandWeight.Name = "gridBandWeight"
        Me.gridBandWeight.OptionsBand.AllowHotTrack = False
        Me.gridBandWeight.OptionsBand.AllowMove = False
        Me.gridBandWeight.OptionsBand.AllowPress = False
        Me.gridBandWeight.OptionsBand.AllowSize = False
        Me.gridBandWeight.OptionsBand.FixedWidth = True
        Me.gridBandWeight.OptionsBand.ShowInCustomizationForm = False
        Me.gridBandWeight.Width = 46
        '
        'gridColWeight
        '
        Me.gridColWeight.AppearanceCell.Options.UseTextOptions = True
        Me.gridColWeight.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColWeight.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColWeight.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColWeight.Caption = "Weight"
        Me.gridColWeight.FieldName = "Weight"
        Me.gridColWeight.MinWidth = 30
        Me.gridColWeight.Name = "gridColWeight"
        Me.gridColWeight.OptionsColumn.AllowMove = False
        Me.gridColWeight.OptionsColumn.AllowSize = False
        Me.gridColWeight.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColWeight.OptionsColumn.ShowCaption = False
        Me.gridColWeight.Visible = True
        Me.gridColWeight.Width = 46
        '
        'gridBandPrice
        '
        Me.gridBandPrice.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBandPrice.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBandPrice.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gridBandPrice.Caption = "Prices"
        Me.gridBandPrice.Columns.Add(Me.gridColPrice)
        Me.gridBandPrice.MinWidth = 20
        Me.gridBandPrice.Name = "gridBandPrice"
        Me.gridBandPrice.OptionsBand.AllowHotTrack = False
        Me.gridBandPrice.OptionsBand.AllowMove = False
        Me.gridBandPrice.OptionsBand.AllowPress = False
        Me.gridBandPrice.OptionsBand.AllowSize = False
        Me.gridBandPrice.OptionsBand.ShowInCustomizationForm = False
        Me.gridBandPrice.Width = 85
        '
        'gridColPrice
        '
        Me.gridColPrice.AppearanceCell.Options.UseTextOptions = True
        Me.gridColPrice.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColPrice.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColPrice.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColPrice.FieldName = "Price"
        Me.gridColPrice.Name = "gridColPrice"
        Me.gridColPrice.OptionsColumn.AllowMove = False
        Me.gridColPrice.OptionsColumn.AllowSize = False
        Me.gridColPrice.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColPrice.OptionsColumn.ShowCaption = False
        Me.gridColPrice.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
        Me.gridColPrice.Visible = True
        Me.gridColPrice.Width = 85
        '
        'gridColCodeNumber
        '
        Me.gridColCodeNumber.AppearanceCell.Options.UseTextOptions = True
        Me.gridColCodeNumber.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColCodeNumber.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColCodeNumber.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColCodeNumber.FieldName = "Serie"
        Me.gridColCodeNumber.Name = "gridColCodeNumber"
        Me.gridColCodeNumber.OptionsColumn.AllowMove = False
        Me.gridColCodeNumber.OptionsColumn.AllowSize = False
        Me.gridColCodeNumber.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColCodeNumber.OptionsColumn.ShowCaption = False
        Me.gridColCodeNumber.Width = 40
        '
        'gridColSeries
        '
        Me.gridColSeries.Caption = "gridColSeries"
        Me.gridColSeries.FieldName = "FullSeries"
        Me.gridColSeries.Name = "gridColSeries"
        Me.gridColSeries.Tag = "FullSeries"
        Me.gridColSeries.Width = 20
        '
        'gridColMediaCapacity
        '
        Me.gridColMediaCapacity.AppearanceCell.Options.UseTextOptions = True
        Me.gridColMediaCapacity.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColMediaCapacity.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColMediaCapacity.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColMediaCapacity.Caption = "Number"
        Me.gridColMediaCapacity.FieldName = "MediaCapacity"
        Me.gridColMediaCapacity.MinWidth = 30
        Me.gridColMediaCapacity.Name = "gridColMediaCapacity"
        Me.gridColMediaCapacity.OptionsColumn.AllowMove = False
        Me.gridColMediaCapacity.OptionsColumn.AllowSize = False
        Me.gridColMediaCapacity.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColMediaCapacity.OptionsColumn.FixedWidth = True
        Me.gridColMediaCapacity.Width = 35
        '
        'gridColFilterWidth
        '
        Me.gridColFilterWidth.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColFilterWidth.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColFilterWidth.Caption = "W"
        Me.gridColFilterWidth.FieldName = "Filtersize_B"
        Me.gridColFilterWidth.Name = "gridColFilterWidth"
        Me.gridColFilterWidth.OptionsColumn.AllowMove = False
        Me.gridColFilterWidth.OptionsColumn.AllowSize = False
        Me.gridColFilterWidth.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColFilterWidth.Width = 20
        '
        'gridColFilterHeight
        '
        Me.gridColFilterHeight.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColFilterHeight.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColFilterHeight.Caption = "H"
        Me.gridColFilterHeight.FieldName = "Filtersize_H"
        Me.gridColFilterHeight.Name = "gridColFilterHeight"
        Me.gridColFilterHeight.OptionsColumn.AllowMove = False
        Me.gridColFilterHeight.OptionsColumn.AllowSize = False
        Me.gridColFilterHeight.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColFilterHeight.Width = 20
        '
        'gridColFilterDepth
        '
        Me.gridColFilterDepth.AppearanceHeader.Options.UseTextOptions = True
        Me.gridColFilterDepth.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.gridColFilterDepth.Caption = "D"
        Me.gridColFilterDepth.FieldName = "Filtersize_T"
        Me.gridColFilterDepth.Name = "gridColFilterDepth"
        Me.gridColFilterDepth.OptionsColumn.AllowMove = False
        Me.gridColFilterDepth.OptionsColumn.AllowSize = False
        Me.gridColFilterDepth.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColFilterDepth.Width = 24
        '
        'GridColUnit_L
        '
        Me.GridColUnit_L.Caption = "L"
        Me.GridColUnit_L.FieldName = "L"
        Me.GridColUnit_L.Name = "GridColUnit_L"
        Me.GridColUnit_L.OptionsColumn.AllowMove = False
        Me.GridColUnit_L.OptionsColumn.AllowSize = False
        Me.GridColUnit_L.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColUnit_L.Width = 20
        '
        'GridColUnit_b
        '
        Me.GridColUnit_b.Caption = "b"
        Me.GridColUnit_b.FieldName = "B"
        Me.GridColUnit_b.Name = "GridColUnit_b"
        Me.GridColUnit_b.OptionsColumn.AllowMove = False
        Me.GridColUnit_b.OptionsColumn.AllowSize = False
        Me.GridColUnit_b.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColUnit_b.Width = 20
        '
        'GridColUnit_h
        '
        Me.GridColUnit_h.Caption = "h"
        Me.GridColUnit_h.FieldName = "H"
        Me.GridColUnit_h.Name = "GridColUnit_h"
        Me.GridColUnit_h.OptionsColumn.AllowMove = False
        Me.GridColUnit_h.OptionsColumn.AllowSize = False
        Me.GridColUnit_h.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColUnit_h.Width = 22
        '
        'bmContext
        '
        Me.bmContext.DockControls.Add(Me.barDockControlTop)
        Me.bmContext.DockControls.Add(Me.barDockControlBottom)
        Me.bmContext.DockControls.Add(Me.barDockControlLeft)
        Me.bmContext.DockControls.Add(Me.barDockControlRight)
        Me.bmContext.Form = Me
        Me.bmContext.MaxItemId = 0
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(676, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 268)
        Me.barDockControlBottom.Size = New System.Drawing.Size(676, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 268)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(676, 0)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 268)
        '
        'ctxGrid
        '
        Me.ctxGrid.Name = "ctxGrid"
        '
        'DuctInstallationResultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gridProductData)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "DuctInstallationResultControl"
        Me.Size = New System.Drawing.Size(676, 268)
        CType(Me.gridProductData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewFilterSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewProductData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bmContext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gridProductData As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridViewProductData As DevExpress.XtraGrid.Views.BandedGrid.BandedGridView
    Friend WithEvents gridColWidth As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColHeight As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColDepth As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColVolumeFlow As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColCellframesVertical As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColCellframesHorizontal As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColCodeNumber As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColCellframesTotal As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColWeight As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColPrice As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColSeries As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColMediaCapacity As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColFilterWidth As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColFilterHeight As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridColFilterDepth As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColUnit_L As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColUnit_b As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColUnit_h As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents bmContext As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents mnuResetSort As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ctxGrid As DevExpress.XtraBars.PopupMenu
    Friend WithEvents GridBandSize As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandVolumeflow As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandQuantity As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandWeight As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandPrice As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridViewFilterSize As DevExpress.XtraGrid.Views.BandedGrid.BandedGridView
    Friend WithEvents columnWidth As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnHeight As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnDepth As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnFilterWidth As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnFilterHeight As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnFilterDepth As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnVMax As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnNumber As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnWeight As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnPrice As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnSerie As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnVertical As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnHorizontal As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnTotal As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnSeries As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnLaenge As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnBreite As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnHoehe As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents columnCasings As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents gridBandSizeFilterView As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandFilterSizeFilterView As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandVolumeFlowFilterView As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandMediaCapacity As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandCasingsFilterView As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandWeightFilterView As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBandPriceFilterView As DevExpress.XtraGrid.Views.BandedGrid.GridBand
End Class
