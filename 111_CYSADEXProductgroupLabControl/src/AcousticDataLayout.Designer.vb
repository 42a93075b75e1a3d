Imports DevExpress.XtraEditors
Imports DevExpress.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AcousticDataLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
                If _NotificationService IsNot Nothing Then
                    _NotificationService.RemoveSubscriber(Me)
                    _NotificationService = Nothing
                End If
                _TranslationService = Nothing
                _SettingsService = Nothing
                _BindingData = Nothing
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
        Dim XyDiagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim CustomAxisLabel1 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel2 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel3 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel4 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel5 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel6 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel7 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel8 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesLabel1 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim SideBySideBarSeriesView1 As DevExpress.XtraCharts.SideBySideBarSeriesView = New DevExpress.XtraCharts.SideBySideBarSeriesView()
        Dim SideBySideBarSeriesLabel2 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim XyDiagram2 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim CustomAxisLabel9 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel10 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel11 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel12 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel13 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel14 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel15 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel16 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesLabel3 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim SideBySideBarSeriesView2 As DevExpress.XtraCharts.SideBySideBarSeriesView = New DevExpress.XtraCharts.SideBySideBarSeriesView()
        Dim SideBySideBarSeriesLabel4 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim ChartTitle2 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim XyDiagram3 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim CustomAxisLabel17 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel18 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel19 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel20 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel21 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel22 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel23 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel24 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim Series3 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesLabel5 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim SideBySideBarSeriesView3 As DevExpress.XtraCharts.SideBySideBarSeriesView = New DevExpress.XtraCharts.SideBySideBarSeriesView()
        Dim SideBySideBarSeriesLabel6 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim ChartTitle3 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Me.AcousticResultsGroup = New DevExpress.XtraEditors.GroupControl()
        Me.tbcAcousticData = New DevExpress.XtraTab.XtraTabControl()
        Me.tpData = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlResults = New System.Windows.Forms.Panel()
        Me.OctaveBandData = New DevExpress.XtraGrid.GridControl()
        Me.OctaveBandDataView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tpGraphics1 = New DevExpress.XtraTab.XtraTabPage()
        Me.ChartControl1 = New DevExpress.XtraCharts.ChartControl()
        Me.tpGraphics2 = New DevExpress.XtraTab.XtraTabPage()
        Me.ChartControl2 = New DevExpress.XtraCharts.ChartControl()
        Me.tpGraphics3 = New DevExpress.XtraTab.XtraTabPage()
        Me.ChartControl3 = New DevExpress.XtraCharts.ChartControl()
        CType(Me.AcousticResultsGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AcousticResultsGroup.SuspendLayout()
        CType(Me.tbcAcousticData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcAcousticData.SuspendLayout()
        Me.tpData.SuspendLayout()
        CType(Me.OctaveBandData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OctaveBandDataView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGraphics1.SuspendLayout()
        CType(Me.ChartControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGraphics2.SuspendLayout()
        CType(Me.ChartControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGraphics3.SuspendLayout()
        CType(Me.ChartControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AcousticResultsGroup
        '
        Me.AcousticResultsGroup.AutoSize = True
        Me.AcousticResultsGroup.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.AcousticResultsGroup.Controls.Add(Me.tbcAcousticData)
        Me.AcousticResultsGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AcousticResultsGroup.Location = New System.Drawing.Point(0, 0)
        Me.AcousticResultsGroup.Name = "AcousticResultsGroup"
        Me.AcousticResultsGroup.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.AcousticResultsGroup.Size = New System.Drawing.Size(384, 274)
        Me.AcousticResultsGroup.TabIndex = 2
        Me.AcousticResultsGroup.Text = "Acoustic results"
        '
        'tbcAcousticData
        '
        Me.tbcAcousticData.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tbcAcousticData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcAcousticData.Location = New System.Drawing.Point(5, 24)
        Me.tbcAcousticData.Name = "tbcAcousticData"
        Me.tbcAcousticData.SelectedTabPage = Me.tpData
        Me.tbcAcousticData.Size = New System.Drawing.Size(377, 248)
        Me.tbcAcousticData.TabIndex = 1
        Me.tbcAcousticData.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpData, Me.tpGraphics1, Me.tpGraphics2, Me.tpGraphics3})
        '
        'tpData
        '
        Me.tpData.Appearance.Header.BackColor = System.Drawing.Color.SteelBlue
        Me.tpData.Appearance.Header.Options.UseBackColor = True
        Me.tpData.Appearance.Header.Options.UseTextOptions = True
        Me.tpData.Appearance.Header.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.tpData.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.tpData.Appearance.PageClient.Options.UseBackColor = True
        Me.tpData.Controls.Add(Me.pnlResults)
        Me.tpData.Controls.Add(Me.OctaveBandData)
        Me.tpData.Margin = New System.Windows.Forms.Padding(4)
        Me.tpData.Name = "tpData"
        Me.tpData.Size = New System.Drawing.Size(371, 220)
        Me.tpData.TabPageWidth = 75
        Me.tpData.Text = "Acoustic data"
        '
        'pnlResults
        '
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 80)
        Me.pnlResults.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Padding = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.pnlResults.Size = New System.Drawing.Size(371, 140)
        Me.pnlResults.TabIndex = 1
        '
        'OctaveBandData
        '
        Me.OctaveBandData.Dock = System.Windows.Forms.DockStyle.Top
        Me.OctaveBandData.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(4)
        Me.OctaveBandData.Location = New System.Drawing.Point(0, 0)
        Me.OctaveBandData.MainView = Me.OctaveBandDataView
        Me.OctaveBandData.Name = "OctaveBandData"
        Me.OctaveBandData.Size = New System.Drawing.Size(371, 80)
        Me.OctaveBandData.TabIndex = 0
        Me.OctaveBandData.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.OctaveBandDataView})
        '
        'OctaveBandDataView
        '
        Me.OctaveBandDataView.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.OctaveBandDataView.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.OctaveBandDataView.Appearance.FocusedCell.Options.UseBackColor = True
        Me.OctaveBandDataView.Appearance.FocusedCell.Options.UseForeColor = True
        Me.OctaveBandDataView.Appearance.FocusedRow.BackColor = System.Drawing.Color.White
        Me.OctaveBandDataView.Appearance.FocusedRow.ForeColor = System.Drawing.Color.Black
        Me.OctaveBandDataView.Appearance.FocusedRow.Options.UseBackColor = True
        Me.OctaveBandDataView.Appearance.FocusedRow.Options.UseForeColor = True
        Me.OctaveBandDataView.Appearance.SelectedRow.BackColor = System.Drawing.Color.White
        Me.OctaveBandDataView.Appearance.SelectedRow.ForeColor = System.Drawing.Color.Black
        Me.OctaveBandDataView.Appearance.SelectedRow.Options.UseBackColor = True
        Me.OctaveBandDataView.Appearance.SelectedRow.Options.UseForeColor = True
        Me.OctaveBandDataView.GridControl = Me.OctaveBandData
        Me.OctaveBandDataView.Name = "OctaveBandDataView"
        Me.OctaveBandDataView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.OctaveBandDataView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.OctaveBandDataView.OptionsBehavior.Editable = False
        Me.OctaveBandDataView.OptionsCustomization.AllowColumnMoving = False
        Me.OctaveBandDataView.OptionsCustomization.AllowFilter = False
        Me.OctaveBandDataView.OptionsCustomization.AllowGroup = False
        Me.OctaveBandDataView.OptionsCustomization.AllowQuickHideColumns = False
        Me.OctaveBandDataView.OptionsCustomization.AllowSort = False
        Me.OctaveBandDataView.OptionsFilter.AllowColumnMRUFilterList = False
        Me.OctaveBandDataView.OptionsFilter.AllowFilterEditor = False
        Me.OctaveBandDataView.OptionsFilter.AllowMRUFilterList = False
        Me.OctaveBandDataView.OptionsHint.ShowCellHints = False
        Me.OctaveBandDataView.OptionsHint.ShowColumnHeaderHints = False
        Me.OctaveBandDataView.OptionsHint.ShowFooterHints = False
        Me.OctaveBandDataView.OptionsMenu.EnableColumnMenu = False
        Me.OctaveBandDataView.OptionsMenu.EnableFooterMenu = False
        Me.OctaveBandDataView.OptionsMenu.EnableGroupPanelMenu = False
        Me.OctaveBandDataView.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.OctaveBandDataView.OptionsNavigation.AutoMoveRowFocus = False
        Me.OctaveBandDataView.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CellSelect
        Me.OctaveBandDataView.OptionsSelection.UseIndicatorForSelection = False
        Me.OctaveBandDataView.OptionsView.ShowDetailButtons = False
        Me.OctaveBandDataView.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.OctaveBandDataView.OptionsView.ShowGroupPanel = False
        Me.OctaveBandDataView.OptionsView.ShowIndicator = False
        Me.OctaveBandDataView.ViewCaption = "Octave-Band"
        '
        'tpGraphics1
        '
        Me.tpGraphics1.Appearance.Header.Options.UseTextOptions = True
        Me.tpGraphics1.Appearance.Header.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.tpGraphics1.Controls.Add(Me.ChartControl1)
        Me.tpGraphics1.Margin = New System.Windows.Forms.Padding(4)
        Me.tpGraphics1.Name = "tpGraphics1"
        Me.tpGraphics1.Size = New System.Drawing.Size(371, 220)
        Me.tpGraphics1.TabPageWidth = 50
        Me.tpGraphics1.Text = "Generated noise"
        '
        'ChartControl1
        '
        CustomAxisLabel1.AxisValueSerializable = "1"
        CustomAxisLabel1.Name = "63"
        CustomAxisLabel2.AxisValueSerializable = "2"
        CustomAxisLabel2.Name = "125"
        CustomAxisLabel3.AxisValueSerializable = "3"
        CustomAxisLabel3.Name = "250"
        CustomAxisLabel4.AxisValueSerializable = "4"
        CustomAxisLabel4.Name = "500"
        CustomAxisLabel5.AxisValueSerializable = "5"
        CustomAxisLabel5.Name = "1K"
        CustomAxisLabel6.AxisValueSerializable = "6"
        CustomAxisLabel6.Name = "2K"
        CustomAxisLabel7.AxisValueSerializable = "7"
        CustomAxisLabel7.Name = "4K"
        CustomAxisLabel8.AxisValueSerializable = "8"
        CustomAxisLabel8.Name = "8K"
        XyDiagram1.AxisX.CustomLabels.AddRange(New DevExpress.XtraCharts.CustomAxisLabel() {CustomAxisLabel1, CustomAxisLabel2, CustomAxisLabel3, CustomAxisLabel4, CustomAxisLabel5, CustomAxisLabel6, CustomAxisLabel7, CustomAxisLabel8})
        XyDiagram1.AxisX.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram1.AxisX.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram1.AxisX.Label.TextPattern = "{A:N0}"
        XyDiagram1.AxisX.NumericScaleOptions.AutoGrid = False
        XyDiagram1.AxisX.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        XyDiagram1.AxisX.Title.Text = "f [Hz]"
        XyDiagram1.AxisX.Title.Visible = True
        XyDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisX.WholeRange.Auto = False
        XyDiagram1.AxisX.WholeRange.AutoSideMargins = True
        XyDiagram1.AxisX.WholeRange.MaxValueSerializable = "8"
        XyDiagram1.AxisX.WholeRange.MinValueSerializable = "1"
        XyDiagram1.AxisY.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram1.AxisY.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram1.AxisY.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        XyDiagram1.AxisY.Title.Text = "Lw-lin [dB]"
        XyDiagram1.AxisY.Title.Visible = True
        XyDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.WholeRange.AutoSideMargins = True
        CType(XyDiagram1, DevExpress.XtraCharts.XYDiagram2D).DefaultPane.ScrollBarOptions.BarThickness = 3
        CType(XyDiagram1, DevExpress.XtraCharts.XYDiagram2D).EnableAxisXScrolling = True
        CType(XyDiagram1, DevExpress.XtraCharts.XYDiagram2D).EnableAxisXZooming = True
        CType(XyDiagram1, DevExpress.XtraCharts.XYDiagram2D).EnableAxisYScrolling = True
        CType(XyDiagram1, DevExpress.XtraCharts.XYDiagram2D).EnableAxisYZooming = True
        Me.ChartControl1.Diagram = XyDiagram1
        Me.ChartControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartControl1.EmptyChartText.Text = ""
        Me.ChartControl1.Location = New System.Drawing.Point(0, 0)
        Me.ChartControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.ChartControl1.Name = "ChartControl1"
        SideBySideBarSeriesLabel1.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        SideBySideBarSeriesLabel1.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.HideOverlapped
        SideBySideBarSeriesLabel1.ShowForZeroValues = True
        Series1.Label = SideBySideBarSeriesLabel1
        Series1.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series1.Name = "Octave"
        Series1.ShowInLegend = False
        Series1.TopNOptions.Count = 8
        SideBySideBarSeriesView1.BarWidth = 0.5R
        SideBySideBarSeriesView1.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series1.View = SideBySideBarSeriesView1
        Me.ChartControl1.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1}
        SideBySideBarSeriesLabel2.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Me.ChartControl1.SeriesTemplate.Label = SideBySideBarSeriesLabel2
        Me.ChartControl1.SideBySideBarDistanceFixed = 2
        Me.ChartControl1.SideBySideBarDistanceVariable = 0.1R
        Me.ChartControl1.Size = New System.Drawing.Size(371, 220)
        Me.ChartControl1.SmallChartText.Text = "Increase the chart's size," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to view its layout." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    "
        Me.ChartControl1.TabIndex = 1
        ChartTitle1.Text = "Chart Title"
        ChartTitle1.Visible = False
        Me.ChartControl1.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1})
        '
        'tpGraphics2
        '
        Me.tpGraphics2.Appearance.Header.Options.UseTextOptions = True
        Me.tpGraphics2.Appearance.Header.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.tpGraphics2.Controls.Add(Me.ChartControl2)
        Me.tpGraphics2.Margin = New System.Windows.Forms.Padding(4)
        Me.tpGraphics2.Name = "tpGraphics2"
        Me.tpGraphics2.Size = New System.Drawing.Size(371, 220)
        Me.tpGraphics2.TabPageWidth = 50
        Me.tpGraphics2.Text = "Radiated noise"
        '
        'ChartControl2
        '
        CustomAxisLabel9.AxisValueSerializable = "1"
        CustomAxisLabel9.Name = "63"
        CustomAxisLabel10.AxisValueSerializable = "2"
        CustomAxisLabel10.Name = "125"
        CustomAxisLabel11.AxisValueSerializable = "3"
        CustomAxisLabel11.Name = "250"
        CustomAxisLabel12.AxisValueSerializable = "4"
        CustomAxisLabel12.Name = "500"
        CustomAxisLabel13.AxisValueSerializable = "5"
        CustomAxisLabel13.Name = "1K"
        CustomAxisLabel14.AxisValueSerializable = "6"
        CustomAxisLabel14.Name = "2K"
        CustomAxisLabel15.AxisValueSerializable = "7"
        CustomAxisLabel15.Name = "4K"
        CustomAxisLabel16.AxisValueSerializable = "8"
        CustomAxisLabel16.Name = "8K"
        XyDiagram2.AxisX.CustomLabels.AddRange(New DevExpress.XtraCharts.CustomAxisLabel() {CustomAxisLabel9, CustomAxisLabel10, CustomAxisLabel11, CustomAxisLabel12, CustomAxisLabel13, CustomAxisLabel14, CustomAxisLabel15, CustomAxisLabel16})
        XyDiagram2.AxisX.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram2.AxisX.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram2.AxisX.Label.TextPattern = "{A:N0}"
        XyDiagram2.AxisX.NumericScaleOptions.AutoGrid = False
        XyDiagram2.AxisX.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        XyDiagram2.AxisX.Title.Text = "f [Hz]"
        XyDiagram2.AxisX.Title.Visible = True
        XyDiagram2.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram2.AxisX.WholeRange.Auto = False
        XyDiagram2.AxisX.WholeRange.AutoSideMargins = True
        XyDiagram2.AxisX.WholeRange.MaxValueSerializable = "8"
        XyDiagram2.AxisX.WholeRange.MinValueSerializable = "1"
        XyDiagram2.AxisY.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram2.AxisY.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram2.AxisY.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        XyDiagram2.AxisY.Title.Text = "Lw-lin [dB]"
        XyDiagram2.AxisY.Title.Visible = True
        XyDiagram2.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram2.AxisY.WholeRange.AutoSideMargins = True
        CType(XyDiagram2, DevExpress.XtraCharts.XYDiagram2D).DefaultPane.ScrollBarOptions.BarThickness = 3
        CType(XyDiagram2, DevExpress.XtraCharts.XYDiagram2D).EnableAxisXScrolling = True
        CType(XyDiagram2, DevExpress.XtraCharts.XYDiagram2D).EnableAxisXZooming = True
        CType(XyDiagram2, DevExpress.XtraCharts.XYDiagram2D).EnableAxisYScrolling = True
        CType(XyDiagram2, DevExpress.XtraCharts.XYDiagram2D).EnableAxisYZooming = True
        Me.ChartControl2.Diagram = XyDiagram2
        Me.ChartControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartControl2.EmptyChartText.Text = ""
        Me.ChartControl2.Location = New System.Drawing.Point(0, 0)
        Me.ChartControl2.Margin = New System.Windows.Forms.Padding(4)
        Me.ChartControl2.Name = "ChartControl2"
        SideBySideBarSeriesLabel3.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        SideBySideBarSeriesLabel3.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.HideOverlapped
        SideBySideBarSeriesLabel3.ShowForZeroValues = True
        Series2.Label = SideBySideBarSeriesLabel3
        Series2.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series2.Name = "Octave"
        Series2.ShowInLegend = False
        Series2.TopNOptions.Count = 8
        SideBySideBarSeriesView2.BarWidth = 0.5R
        SideBySideBarSeriesView2.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series2.View = SideBySideBarSeriesView2
        Me.ChartControl2.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series2}
        SideBySideBarSeriesLabel4.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Me.ChartControl2.SeriesTemplate.Label = SideBySideBarSeriesLabel4
        Me.ChartControl2.SideBySideBarDistanceFixed = 2
        Me.ChartControl2.SideBySideBarDistanceVariable = 0.1R
        Me.ChartControl2.Size = New System.Drawing.Size(371, 220)
        Me.ChartControl2.SmallChartText.Text = "Increase the chart's size," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to view its layout." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    "
        Me.ChartControl2.TabIndex = 2
        ChartTitle2.Text = "Chart Title"
        ChartTitle2.Visible = False
        Me.ChartControl2.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle2})
        '
        'tpGraphics3
        '
        Me.tpGraphics3.Controls.Add(Me.ChartControl3)
        Me.tpGraphics3.Margin = New System.Windows.Forms.Padding(4)
        Me.tpGraphics3.Name = "tpGraphics3"
        Me.tpGraphics3.Size = New System.Drawing.Size(371, 220)
        Me.tpGraphics3.TabPageWidth = 50
        Me.tpGraphics3.Text = "De"
        '
        'ChartControl3
        '
        CustomAxisLabel17.AxisValueSerializable = "1"
        CustomAxisLabel17.Name = "63"
        CustomAxisLabel18.AxisValueSerializable = "2"
        CustomAxisLabel18.Name = "125"
        CustomAxisLabel19.AxisValueSerializable = "3"
        CustomAxisLabel19.Name = "250"
        CustomAxisLabel20.AxisValueSerializable = "4"
        CustomAxisLabel20.Name = "500"
        CustomAxisLabel21.AxisValueSerializable = "5"
        CustomAxisLabel21.Name = "1K"
        CustomAxisLabel22.AxisValueSerializable = "6"
        CustomAxisLabel22.Name = "2K"
        CustomAxisLabel23.AxisValueSerializable = "7"
        CustomAxisLabel23.Name = "4K"
        CustomAxisLabel24.AxisValueSerializable = "8"
        CustomAxisLabel24.Name = "8K"
        XyDiagram3.AxisX.CustomLabels.AddRange(New DevExpress.XtraCharts.CustomAxisLabel() {CustomAxisLabel17, CustomAxisLabel18, CustomAxisLabel19, CustomAxisLabel20, CustomAxisLabel21, CustomAxisLabel22, CustomAxisLabel23, CustomAxisLabel24})
        XyDiagram3.AxisX.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram3.AxisX.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram3.AxisX.Label.TextPattern = "{A:N0}"
        XyDiagram3.AxisX.NumericScaleOptions.AutoGrid = False
        XyDiagram3.AxisX.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        XyDiagram3.AxisX.Title.Text = "f [Hz]"
        XyDiagram3.AxisX.Title.Visible = True
        XyDiagram3.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram3.AxisX.WholeRange.Auto = False
        XyDiagram3.AxisX.WholeRange.AutoSideMargins = True
        XyDiagram3.AxisX.WholeRange.MaxValueSerializable = "8"
        XyDiagram3.AxisX.WholeRange.MinValueSerializable = "1"
        XyDiagram3.AxisY.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram3.AxisY.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram3.AxisY.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        XyDiagram3.AxisY.Title.Text = "Lw-lin [dB]"
        XyDiagram3.AxisY.Title.Visible = True
        XyDiagram3.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram3.AxisY.WholeRange.AutoSideMargins = True
        CType(XyDiagram3, DevExpress.XtraCharts.XYDiagram2D).DefaultPane.ScrollBarOptions.BarThickness = 3
        CType(XyDiagram3, DevExpress.XtraCharts.XYDiagram2D).EnableAxisXScrolling = True
        CType(XyDiagram3, DevExpress.XtraCharts.XYDiagram2D).EnableAxisXZooming = True
        CType(XyDiagram3, DevExpress.XtraCharts.XYDiagram2D).EnableAxisYScrolling = True
        CType(XyDiagram3, DevExpress.XtraCharts.XYDiagram2D).EnableAxisYZooming = True
        Me.ChartControl3.Diagram = XyDiagram3
        Me.ChartControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartControl3.EmptyChartText.Text = ""
        Me.ChartControl3.Location = New System.Drawing.Point(0, 0)
        Me.ChartControl3.Margin = New System.Windows.Forms.Padding(4)
        Me.ChartControl3.Name = "ChartControl3"
        SideBySideBarSeriesLabel5.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        SideBySideBarSeriesLabel5.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.HideOverlapped
        SideBySideBarSeriesLabel5.ShowForZeroValues = True
        Series3.Label = SideBySideBarSeriesLabel5
        Series3.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series3.Name = "Octave"
        Series3.ShowInLegend = False
        Series3.TopNOptions.Count = 8
        SideBySideBarSeriesView3.BarWidth = 0.5R
        SideBySideBarSeriesView3.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series3.View = SideBySideBarSeriesView3
        Me.ChartControl3.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series3}
        SideBySideBarSeriesLabel6.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Me.ChartControl3.SeriesTemplate.Label = SideBySideBarSeriesLabel6
        Me.ChartControl3.SideBySideBarDistanceFixed = 2
        Me.ChartControl3.SideBySideBarDistanceVariable = 0.1R
        Me.ChartControl3.Size = New System.Drawing.Size(371, 220)
        Me.ChartControl3.SmallChartText.Text = "Increase the chart's size," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to view its layout." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    "
        Me.ChartControl3.TabIndex = 3
        ChartTitle3.Text = "Chart Title"
        ChartTitle3.Visible = False
        Me.ChartControl3.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle3})
        '
        'AcousticDataLayout
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.AcousticResultsGroup)
        Me.Name = "AcousticDataLayout"
        Me.Size = New System.Drawing.Size(384, 274)
        CType(Me.AcousticResultsGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AcousticResultsGroup.ResumeLayout(False)
        CType(Me.tbcAcousticData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcAcousticData.ResumeLayout(False)
        Me.tpData.ResumeLayout(False)
        CType(Me.OctaveBandData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OctaveBandDataView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGraphics1.ResumeLayout(False)
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGraphics2.ResumeLayout(False)
        CType(XyDiagram2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGraphics3.ResumeLayout(False)
        CType(XyDiagram3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AcousticResultsGroup As DevExpress.XtraEditors.GroupControl
    Public WithEvents tbcAcousticData As DevExpress.XtraTab.XtraTabControl
    Protected Friend WithEvents tpData As DevExpress.XtraTab.XtraTabPage
    Protected Friend WithEvents pnlResults As System.Windows.Forms.Panel
    Protected Friend WithEvents OctaveBandData As DevExpress.XtraGrid.GridControl
    Protected Friend WithEvents OctaveBandDataView As DevExpress.XtraGrid.Views.Grid.GridView
    Protected Friend WithEvents tpGraphics1 As DevExpress.XtraTab.XtraTabPage
    Protected Friend WithEvents ChartControl1 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents tpGraphics2 As DevExpress.XtraTab.XtraTabPage
    Protected Friend WithEvents ChartControl2 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents tpGraphics3 As DevExpress.XtraTab.XtraTabPage
    Protected Friend WithEvents ChartControl3 As DevExpress.XtraCharts.ChartControl

End Class
