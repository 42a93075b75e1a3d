<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Indicator
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Dim XyDiagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim CustomAxisLabel1 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint1 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("A", New Object() {CType(0.5R, Object)})
        Dim FullStackedBarSeriesView1 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint2 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("A", New Object() {CType(0.5R, Object)})
        Dim FullStackedBarSeriesView2 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim FullStackedBarSeriesView3 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim XyDiagram2 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim CustomAxisLabel2 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim Series3 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint3 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("A", New Object() {CType(0.5R, Object)})
        Dim FullStackedBarSeriesView4 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim Series4 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint4 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("A", New Object() {CType(0.5R, Object)})
        Dim FullStackedBarSeriesView5 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim FullStackedBarSeriesView6 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim XyDiagram3 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim CustomAxisLabel3 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim Series5 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint5 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("A", New Object() {CType(0.5R, Object)})
        Dim FullStackedBarSeriesView7 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim Series6 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint6 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("A", New Object() {CType(0.5R, Object)})
        Dim FullStackedBarSeriesView8 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim FullStackedBarSeriesView9 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim XyDiagram4 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim CustomAxisLabel4 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim Series7 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint7 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("A", New Object() {CType(0.5R, Object)})
        Dim FullStackedBarSeriesView10 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim Series8 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint8 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("A", New Object() {CType(0.5R, Object)})
        Dim FullStackedBarSeriesView11 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim FullStackedBarSeriesView12 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim XyDiagram5 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim CustomAxisLabel5 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim Series9 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint9 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("A", New Object() {CType(0.5R, Object)})
        Dim FullStackedBarSeriesView13 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim Series10 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint10 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint("A", New Object() {CType(0.5R, Object)})
        Dim FullStackedBarSeriesView14 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Dim FullStackedBarSeriesView15 As DevExpress.XtraCharts.FullStackedBarSeriesView = New DevExpress.XtraCharts.FullStackedBarSeriesView()
        Me.BarIndicator0 = New DevExpress.XtraCharts.ChartControl()
        Me.BarIndicator2 = New DevExpress.XtraCharts.ChartControl()
        Me.BarIndicator3 = New DevExpress.XtraCharts.ChartControl()
        Me.BarIndicator1 = New DevExpress.XtraCharts.ChartControl()
        Me.BarIndicator4 = New DevExpress.XtraCharts.ChartControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        CType(Me.BarIndicator0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarIndicator2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarIndicator3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarIndicator1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarIndicator4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FullStackedBarSeriesView15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarIndicator0
        '
        Me.BarIndicator0.AutoLayout = False
        Me.BarIndicator0.BackColor = System.Drawing.Color.Transparent
        Me.BarIndicator0.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram1.AxisX.Label.Visible = False
        XyDiagram1.AxisX.Tickmarks.Visible = False
        XyDiagram1.AxisX.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.Color = System.Drawing.SystemColors.Control
        CustomAxisLabel1.AxisValueSerializable = "0.5"
        CustomAxisLabel1.Name = "H"
        XyDiagram1.AxisY.CustomLabels.AddRange(New DevExpress.XtraCharts.CustomAxisLabel() {CustomAxisLabel1})
        XyDiagram1.AxisY.GridLines.Visible = False
        XyDiagram1.AxisY.Tickmarks.MinorVisible = False
        XyDiagram1.AxisY.Tickmarks.Visible = False
        XyDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.WholeRange.Auto = False
        XyDiagram1.AxisY.WholeRange.AutoSideMargins = False
        XyDiagram1.AxisY.WholeRange.MaxValueSerializable = "1"
        XyDiagram1.AxisY.WholeRange.MinValueSerializable = "0"
        XyDiagram1.AxisY.WholeRange.SideMarginsValue = 0R
        XyDiagram1.PaneDistance = 0
        XyDiagram1.Rotated = True
        Me.BarIndicator0.Diagram = XyDiagram1
        Me.BarIndicator0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BarIndicator0.Legend.Name = "Default Legend"
        Me.BarIndicator0.Legend.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.BarIndicator0.Location = New System.Drawing.Point(0, 0)
        Me.BarIndicator0.Margin = New System.Windows.Forms.Padding(0)
        Me.BarIndicator0.Name = "BarIndicator0"
        Series1.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series1.Name = "Series 1"
        Series1.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint1})
        FullStackedBarSeriesView1.BarWidth = 1.0R
        FullStackedBarSeriesView1.Border.Color = System.Drawing.Color.Black
        FullStackedBarSeriesView1.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series1.View = FullStackedBarSeriesView1
        Series2.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series2.Name = "Series 2"
        Series2.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint2})
        FullStackedBarSeriesView2.BarWidth = 1.0R
        FullStackedBarSeriesView2.Border.Color = System.Drawing.Color.Black
        FullStackedBarSeriesView2.Color = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        FullStackedBarSeriesView2.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series2.View = FullStackedBarSeriesView2
        Me.BarIndicator0.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1, Series2}
        Me.BarIndicator0.SeriesTemplate.View = FullStackedBarSeriesView3
        Me.BarIndicator0.Size = New System.Drawing.Size(50, 45)
        Me.BarIndicator0.TabIndex = 6
        '
        'BarIndicator2
        '
        Me.BarIndicator2.AutoLayout = False
        Me.BarIndicator2.BackColor = System.Drawing.Color.Transparent
        Me.BarIndicator2.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram2.AxisX.Label.Visible = False
        XyDiagram2.AxisX.Tickmarks.Visible = False
        XyDiagram2.AxisX.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram2.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram2.AxisY.Color = System.Drawing.SystemColors.Control
        CustomAxisLabel2.AxisValueSerializable = "0.5"
        CustomAxisLabel2.Name = "Δtc"
        XyDiagram2.AxisY.CustomLabels.AddRange(New DevExpress.XtraCharts.CustomAxisLabel() {CustomAxisLabel2})
        XyDiagram2.AxisY.GridLines.Visible = False
        XyDiagram2.AxisY.Tickmarks.MinorVisible = False
        XyDiagram2.AxisY.Tickmarks.Visible = False
        XyDiagram2.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram2.AxisY.WholeRange.Auto = False
        XyDiagram2.AxisY.WholeRange.AutoSideMargins = False
        XyDiagram2.AxisY.WholeRange.MaxValueSerializable = "1"
        XyDiagram2.AxisY.WholeRange.MinValueSerializable = "0"
        XyDiagram2.AxisY.WholeRange.SideMarginsValue = 0R
        XyDiagram2.PaneDistance = 0
        XyDiagram2.Rotated = True
        Me.BarIndicator2.Diagram = XyDiagram2
        Me.BarIndicator2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BarIndicator2.Legend.Name = "Default Legend"
        Me.BarIndicator2.Legend.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.BarIndicator2.Location = New System.Drawing.Point(100, 0)
        Me.BarIndicator2.Margin = New System.Windows.Forms.Padding(0)
        Me.BarIndicator2.Name = "BarIndicator2"
        Series3.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series3.Name = "Series 1"
        Series3.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint3})
        FullStackedBarSeriesView4.BarWidth = 1.0R
        FullStackedBarSeriesView4.Border.Color = System.Drawing.Color.Black
        FullStackedBarSeriesView4.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series3.View = FullStackedBarSeriesView4
        Series4.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series4.Name = "Series 2"
        Series4.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint4})
        FullStackedBarSeriesView5.BarWidth = 1.0R
        FullStackedBarSeriesView5.Border.Color = System.Drawing.Color.Black
        FullStackedBarSeriesView5.Color = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        FullStackedBarSeriesView5.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series4.View = FullStackedBarSeriesView5
        Me.BarIndicator2.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series3, Series4}
        Me.BarIndicator2.SeriesTemplate.View = FullStackedBarSeriesView6
        Me.BarIndicator2.Size = New System.Drawing.Size(50, 45)
        Me.BarIndicator2.TabIndex = 7
        '
        'BarIndicator3
        '
        Me.BarIndicator3.AutoLayout = False
        Me.BarIndicator3.BackColor = System.Drawing.Color.Transparent
        Me.BarIndicator3.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram3.AxisX.Label.Visible = False
        XyDiagram3.AxisX.Tickmarks.Visible = False
        XyDiagram3.AxisX.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram3.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram3.AxisY.Color = System.Drawing.SystemColors.Control
        CustomAxisLabel3.AxisValueSerializable = "0.5"
        CustomAxisLabel3.Name = "v๐"
        XyDiagram3.AxisY.CustomLabels.AddRange(New DevExpress.XtraCharts.CustomAxisLabel() {CustomAxisLabel3})
        XyDiagram3.AxisY.GridLines.Visible = False
        XyDiagram3.AxisY.Tickmarks.MinorVisible = False
        XyDiagram3.AxisY.Tickmarks.Visible = False
        XyDiagram3.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram3.AxisY.WholeRange.Auto = False
        XyDiagram3.AxisY.WholeRange.AutoSideMargins = False
        XyDiagram3.AxisY.WholeRange.MaxValueSerializable = "1"
        XyDiagram3.AxisY.WholeRange.MinValueSerializable = "0"
        XyDiagram3.AxisY.WholeRange.SideMarginsValue = 0R
        XyDiagram3.PaneDistance = 0
        XyDiagram3.Rotated = True
        Me.BarIndicator3.Diagram = XyDiagram3
        Me.BarIndicator3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BarIndicator3.Legend.Name = "Default Legend"
        Me.BarIndicator3.Legend.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.BarIndicator3.Location = New System.Drawing.Point(150, 0)
        Me.BarIndicator3.Margin = New System.Windows.Forms.Padding(0)
        Me.BarIndicator3.Name = "BarIndicator3"
        Series5.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series5.Name = "Series 1"
        Series5.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint5})
        FullStackedBarSeriesView7.BarWidth = 1.0R
        FullStackedBarSeriesView7.Border.Color = System.Drawing.Color.Black
        FullStackedBarSeriesView7.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series5.View = FullStackedBarSeriesView7
        Series6.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series6.Name = "Series 2"
        Series6.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint6})
        FullStackedBarSeriesView8.BarWidth = 1.0R
        FullStackedBarSeriesView8.Border.Color = System.Drawing.Color.Black
        FullStackedBarSeriesView8.Color = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        FullStackedBarSeriesView8.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series6.View = FullStackedBarSeriesView8
        Me.BarIndicator3.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series5, Series6}
        Me.BarIndicator3.SeriesTemplate.View = FullStackedBarSeriesView9
        Me.BarIndicator3.Size = New System.Drawing.Size(50, 45)
        Me.BarIndicator3.TabIndex = 8
        '
        'BarIndicator1
        '
        Me.BarIndicator1.AutoLayout = False
        Me.BarIndicator1.BackColor = System.Drawing.Color.Transparent
        Me.BarIndicator1.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram4.AxisX.Label.Visible = False
        XyDiagram4.AxisX.Tickmarks.Visible = False
        XyDiagram4.AxisX.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram4.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram4.AxisY.Color = System.Drawing.SystemColors.Control
        CustomAxisLabel4.AxisValueSerializable = "0.5"
        CustomAxisLabel4.Name = "tZ"
        XyDiagram4.AxisY.CustomLabels.AddRange(New DevExpress.XtraCharts.CustomAxisLabel() {CustomAxisLabel4})
        XyDiagram4.AxisY.GridLines.Visible = False
        XyDiagram4.AxisY.Tickmarks.MinorVisible = False
        XyDiagram4.AxisY.Tickmarks.Visible = False
        XyDiagram4.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram4.AxisY.WholeRange.Auto = False
        XyDiagram4.AxisY.WholeRange.AutoSideMargins = False
        XyDiagram4.AxisY.WholeRange.MaxValueSerializable = "1"
        XyDiagram4.AxisY.WholeRange.MinValueSerializable = "0"
        XyDiagram4.AxisY.WholeRange.SideMarginsValue = 0R
        XyDiagram4.PaneDistance = 0
        XyDiagram4.Rotated = True
        Me.BarIndicator1.Diagram = XyDiagram4
        Me.BarIndicator1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BarIndicator1.Legend.Name = "Default Legend"
        Me.BarIndicator1.Legend.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.BarIndicator1.Location = New System.Drawing.Point(50, 0)
        Me.BarIndicator1.Margin = New System.Windows.Forms.Padding(0)
        Me.BarIndicator1.Name = "BarIndicator1"
        Series7.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series7.Name = "Series 1"
        Series7.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint7})
        FullStackedBarSeriesView10.BarWidth = 1.0R
        FullStackedBarSeriesView10.Border.Color = System.Drawing.Color.Black
        FullStackedBarSeriesView10.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series7.View = FullStackedBarSeriesView10
        Series8.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series8.Name = "Series 2"
        Series8.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint8})
        FullStackedBarSeriesView11.BarWidth = 1.0R
        FullStackedBarSeriesView11.Border.Color = System.Drawing.Color.Black
        FullStackedBarSeriesView11.Color = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        FullStackedBarSeriesView11.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series8.View = FullStackedBarSeriesView11
        Me.BarIndicator1.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series7, Series8}
        Me.BarIndicator1.SeriesTemplate.View = FullStackedBarSeriesView12
        Me.BarIndicator1.Size = New System.Drawing.Size(50, 45)
        Me.BarIndicator1.TabIndex = 9
        '
        'BarIndicator4
        '
        Me.BarIndicator4.AutoLayout = False
        Me.BarIndicator4.BackColor = System.Drawing.Color.Transparent
        Me.BarIndicator4.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram5.AxisX.Label.Visible = False
        XyDiagram5.AxisX.Tickmarks.Visible = False
        XyDiagram5.AxisX.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        XyDiagram5.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram5.AxisY.Color = System.Drawing.SystemColors.Control
        CustomAxisLabel5.AxisValueSerializable = "0.5"
        CustomAxisLabel5.Name = "LWA"
        XyDiagram5.AxisY.CustomLabels.AddRange(New DevExpress.XtraCharts.CustomAxisLabel() {CustomAxisLabel5})
        XyDiagram5.AxisY.GridLines.Visible = False
        XyDiagram5.AxisY.Tickmarks.MinorVisible = False
        XyDiagram5.AxisY.Tickmarks.Visible = False
        XyDiagram5.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram5.AxisY.WholeRange.Auto = False
        XyDiagram5.AxisY.WholeRange.AutoSideMargins = False
        XyDiagram5.AxisY.WholeRange.MaxValueSerializable = "1"
        XyDiagram5.AxisY.WholeRange.MinValueSerializable = "0"
        XyDiagram5.AxisY.WholeRange.SideMarginsValue = 0R
        XyDiagram5.PaneDistance = 0
        XyDiagram5.Rotated = True
        Me.BarIndicator4.Diagram = XyDiagram5
        Me.BarIndicator4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BarIndicator4.Legend.Name = "Default Legend"
        Me.BarIndicator4.Legend.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.BarIndicator4.Location = New System.Drawing.Point(200, 0)
        Me.BarIndicator4.Margin = New System.Windows.Forms.Padding(0)
        Me.BarIndicator4.Name = "BarIndicator4"
        Series9.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series9.Name = "Series 1"
        Series9.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint9})
        FullStackedBarSeriesView13.BarWidth = 1.0R
        FullStackedBarSeriesView13.Border.Color = System.Drawing.Color.Black
        FullStackedBarSeriesView13.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series9.View = FullStackedBarSeriesView13
        Series10.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series10.Name = "Series 2"
        Series10.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint10})
        FullStackedBarSeriesView14.BarWidth = 1.0R
        FullStackedBarSeriesView14.Border.Color = System.Drawing.Color.Black
        FullStackedBarSeriesView14.Color = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        FullStackedBarSeriesView14.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series10.View = FullStackedBarSeriesView14
        Me.BarIndicator4.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series9, Series10}
        Me.BarIndicator4.SeriesTemplate.View = FullStackedBarSeriesView15
        Me.BarIndicator4.Size = New System.Drawing.Size(50, 45)
        Me.BarIndicator4.TabIndex = 10
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.BarIndicator0, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BarIndicator4, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BarIndicator1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BarIndicator3, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BarIndicator2, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(250, 45)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'ToolTipController1
        '
        '
        'Indicator
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseForeColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "Indicator"
        Me.Size = New System.Drawing.Size(250, 45)
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarIndicator0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XyDiagram2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarIndicator2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XyDiagram3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarIndicator3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XyDiagram4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarIndicator1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XyDiagram5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FullStackedBarSeriesView15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarIndicator4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BarIndicator0 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents BarIndicator2 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents BarIndicator3 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents BarIndicator1 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents BarIndicator4 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
End Class
