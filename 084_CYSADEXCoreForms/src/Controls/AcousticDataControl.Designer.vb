Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils

Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AcousticDataControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Diagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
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
        Me.tbcAcousticData = New DevExpress.XtraTab.XtraTabControl()
        Me.tpData = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlResults = New DevExpress.XtraEditors.PanelControl()
        Me.OctaveBandData = New DevExpress.XtraGrid.GridControl()
        Me.OctaveBandDataView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tpGraphics = New DevExpress.XtraTab.XtraTabPage()
        Me.ChartControl1 = New DevExpress.XtraCharts.ChartControl()
        CType(Me.tbcAcousticData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcAcousticData.SuspendLayout()
        Me.tpData.SuspendLayout()
        CType(Me.pnlResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OctaveBandData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OctaveBandDataView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGraphics.SuspendLayout()
        CType(Me.ChartControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Diagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcAcousticData
        '
        Me.tbcAcousticData.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tbcAcousticData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcAcousticData.Location = New System.Drawing.Point(0, 0)
        Me.tbcAcousticData.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.tbcAcousticData.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tbcAcousticData.Name = "tbcAcousticData"
        Me.tbcAcousticData.SelectedTabPage = Me.tpData
        Me.tbcAcousticData.Size = New System.Drawing.Size(825, 327)
        Me.tbcAcousticData.TabIndex = 0
        Me.tbcAcousticData.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpData, Me.tpGraphics})
        '
        'tpData
        '
        Me.tpData.Controls.Add(Me.pnlResults)
        Me.tpData.Controls.Add(Me.OctaveBandData)
        Me.tpData.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tpData.Name = "tpData"
        Me.tpData.Size = New System.Drawing.Size(818, 293)
        Me.tpData.Text = "Acoustic data"
        '
        'pnlResults
        '
        Me.pnlResults.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 57)
        Me.pnlResults.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Size = New System.Drawing.Size(818, 236)
        Me.pnlResults.TabIndex = 1
        '
        'OctaveBandData
        '
        Me.OctaveBandData.Dock = System.Windows.Forms.DockStyle.Top
        Me.OctaveBandData.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.OctaveBandData.Location = New System.Drawing.Point(0, 0)
        Me.OctaveBandData.MainView = Me.OctaveBandDataView
        Me.OctaveBandData.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.OctaveBandData.Name = "OctaveBandData"
        Me.OctaveBandData.Size = New System.Drawing.Size(818, 57)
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
        Me.OctaveBandDataView.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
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
        'tpGraphics
        '
        Me.tpGraphics.Controls.Add(Me.ChartControl1)
        Me.tpGraphics.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tpGraphics.Name = "tpGraphics"
        Me.tpGraphics.Size = New System.Drawing.Size(818, 293)
        Me.tpGraphics.Text = "Graphics"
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
        Diagram1.AxisX.CustomLabels.AddRange(New DevExpress.XtraCharts.CustomAxisLabel() {CustomAxisLabel1, CustomAxisLabel2, CustomAxisLabel3, CustomAxisLabel4, CustomAxisLabel5, CustomAxisLabel6, CustomAxisLabel7, CustomAxisLabel8})
        Diagram1.AxisX.DateTimeScaleOptions.AutoGrid = False
        Diagram1.AxisX.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        Diagram1.AxisX.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Diagram1.AxisX.Label.TextPattern = "{A:N0}"
        Diagram1.AxisX.NumericScaleOptions.AutoGrid = False
        Diagram1.AxisX.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Diagram1.AxisX.Title.Text = "f [Hz]"
        Diagram1.AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        Diagram1.AxisX.VisibleInPanesSerializable = "-1"
        Diagram1.AxisX.VisualRange.Auto = False
        Diagram1.AxisX.VisualRange.MaxValueSerializable = "8"
        Diagram1.AxisX.VisualRange.MinValueSerializable = "1"
        Diagram1.AxisX.WholeRange.Auto = False
        Diagram1.AxisX.WholeRange.MaxValueSerializable = "8"
        Diagram1.AxisX.WholeRange.MinValueSerializable = "1"
        Diagram1.AxisY.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        Diagram1.AxisY.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Diagram1.AxisY.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Diagram1.AxisY.Title.Text = "Lw-lin [dB]"
        Diagram1.AxisY.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        Diagram1.AxisY.VisibleInPanesSerializable = "-1"
        Diagram1.DefaultPane.ScrollBarOptions.BarThickness = 7
        Diagram1.EnableAxisXScrolling = True
        Diagram1.EnableAxisXZooming = True
        Diagram1.EnableAxisYScrolling = True
        Diagram1.EnableAxisYZooming = True
        Me.ChartControl1.Diagram = Diagram1
        Me.ChartControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartControl1.Legend.Name = "Default Legend"
        Me.ChartControl1.Location = New System.Drawing.Point(0, 0)
        Me.ChartControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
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
        Me.ChartControl1.Size = New System.Drawing.Size(818, 293)
        Me.ChartControl1.SmallChartText.Text = "Increase the chart's size," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to view its layout." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    "
        Me.ChartControl1.TabIndex = 1
        ChartTitle1.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.ChartControl1.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1})
        '
        'AcousticDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbcAcousticData)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "AcousticDataControl"
        Me.Size = New System.Drawing.Size(825, 327)
        CType(Me.tbcAcousticData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcAcousticData.ResumeLayout(False)
        Me.tpData.ResumeLayout(False)
        CType(Me.pnlResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OctaveBandData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OctaveBandDataView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGraphics.ResumeLayout(False)
        CType(Diagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents tpData As DevExpress.XtraTab.XtraTabPage
    Protected Friend WithEvents tpGraphics As DevExpress.XtraTab.XtraTabPage
    Protected Friend WithEvents OctaveBandDataView As GridView
    Protected Friend WithEvents pnlResults As DevExpress.XtraEditors.PanelControl
    Public WithEvents tbcAcousticData As DevExpress.XtraTab.XtraTabControl
    Protected Friend WithEvents OctaveBandData As DevExpress.XtraGrid.GridControl
    Protected Friend WithEvents ChartControl1 As ChartControl
    Friend WithEvents RepositoryItemRichTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit

End Class
End Namespace
