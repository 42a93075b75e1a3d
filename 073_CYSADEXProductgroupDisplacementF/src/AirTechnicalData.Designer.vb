<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirTechnicalData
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
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PointSeriesLabel1 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim SplineSeriesView1 As DevExpress.XtraCharts.SplineSeriesView = New DevExpress.XtraCharts.SplineSeriesView()
        Dim PointSeriesLabel2 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim SplineSeriesView2 As DevExpress.XtraCharts.SplineSeriesView = New DevExpress.XtraCharts.SplineSeriesView()
        Me.tbcAirTechnicalData = New DevExpress.XtraTab.XtraTabControl()
        Me.tpData = New DevExpress.XtraTab.XtraTabPage()
        Me.strategy3GroupControl = New System.Windows.Forms.GroupBox()
        Me.strategy2GroupControl = New System.Windows.Forms.GroupBox()
        Me.strategy1GroupControl = New System.Windows.Forms.GroupBox()
        Me.tpGraphics = New DevExpress.XtraTab.XtraTabPage()
        Me.ChartControl2 = New DevExpress.XtraCharts.ChartControl()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        CType(Me.tbcAirTechnicalData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcAirTechnicalData.SuspendLayout()
        Me.tpData.SuspendLayout()
        Me.tpGraphics.SuspendLayout()
        CType(Me.ChartControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SplineSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SplineSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcAirTechnicalData
        '
        Me.tbcAirTechnicalData.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.tbcAirTechnicalData.Appearance.Options.UseBackColor = True
        Me.tbcAirTechnicalData.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tbcAirTechnicalData.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tbcAirTechnicalData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcAirTechnicalData.Location = New System.Drawing.Point(0, 0)
        Me.tbcAirTechnicalData.Margin = New System.Windows.Forms.Padding(0)
        Me.tbcAirTechnicalData.Name = "tbcAirTechnicalData"
        Me.tbcAirTechnicalData.PaintStyleName = "Skin"
        Me.tbcAirTechnicalData.SelectedTabPage = Me.tpData
        Me.tbcAirTechnicalData.Size = New System.Drawing.Size(603, 303)
        Me.tbcAirTechnicalData.TabIndex = 0
        Me.tbcAirTechnicalData.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpData, Me.tpGraphics})
        '
        'tpData
        '
        Me.tpData.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.tpData.Appearance.PageClient.Options.UseBackColor = True
        Me.tpData.Controls.Add(Me.strategy3GroupControl)
        Me.tpData.Controls.Add(Me.strategy2GroupControl)
        Me.tpData.Controls.Add(Me.strategy1GroupControl)
        Me.tpData.Margin = New System.Windows.Forms.Padding(0)
        Me.tpData.Name = "tpData"
        Me.tpData.Padding = New System.Windows.Forms.Padding(3)
        Me.tpData.Size = New System.Drawing.Size(597, 275)
        Me.tpData.Text = "Lufttechnische Daten"
        '
        'strategy3GroupControl
        '
        Me.strategy3GroupControl.Location = New System.Drawing.Point(19, 117)
        Me.strategy3GroupControl.Name = "strategy3GroupControl"
        Me.strategy3GroupControl.Size = New System.Drawing.Size(256, 98)
        Me.strategy3GroupControl.TabIndex = 0
        Me.strategy3GroupControl.TabStop = False
        Me.strategy3GroupControl.Text = "strategy3GroupControl"
        '
        'strategy2GroupControl
        '
        Me.strategy2GroupControl.Location = New System.Drawing.Point(305, 14)
        Me.strategy2GroupControl.Name = "strategy2GroupControl"
        Me.strategy2GroupControl.Size = New System.Drawing.Size(277, 97)
        Me.strategy2GroupControl.TabIndex = 0
        Me.strategy2GroupControl.TabStop = False
        Me.strategy2GroupControl.Text = "strategy2GroupControl"
        '
        'strategy1GroupControl
        '
        Me.strategy1GroupControl.Location = New System.Drawing.Point(19, 14)
        Me.strategy1GroupControl.Name = "strategy1GroupControl"
        Me.strategy1GroupControl.Size = New System.Drawing.Size(256, 86)
        Me.strategy1GroupControl.TabIndex = 0
        Me.strategy1GroupControl.TabStop = False
        Me.strategy1GroupControl.Text = "strategy1GroupControl"
        '
        'tpGraphics
        '
        Me.tpGraphics.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.tpGraphics.Appearance.PageClient.Options.UseBackColor = True
        Me.tpGraphics.Controls.Add(Me.ChartControl2)
        Me.tpGraphics.Margin = New System.Windows.Forms.Padding(0)
        Me.tpGraphics.Name = "tpGraphics"
        Me.tpGraphics.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGraphics.Size = New System.Drawing.Size(597, 275)
        Me.tpGraphics.Text = "Temperaturverlauf"
        '
        'ChartControl2
        '
        XyDiagram1.AxisX.GridLines.Visible = True
        XyDiagram1.AxisX.NumericScaleOptions.GridSpacing = 2.0R
        XyDiagram1.AxisX.NumericScaleOptions.AutoGrid = False
        XyDiagram1.AxisX.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram1.AxisX.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram1.AxisX.MinorCount = 3
        XyDiagram1.AxisX.WholeRange.Auto = False
        XyDiagram1.AxisX.WholeRange.MaxValueSerializable = "34"
        XyDiagram1.AxisX.WholeRange.MinValueSerializable = "16"
        XyDiagram1.AxisX.VisualRange.Auto = False
        XyDiagram1.AxisX.VisualRange.MaxValueSerializable = "34"
        XyDiagram1.AxisX.VisualRange.MinValueSerializable = "16"
        XyDiagram1.AxisX.VisualRange.AutoSideMargins = True
        XyDiagram1.AxisX.WholeRange.AutoSideMargins = True
        XyDiagram1.AxisX.Title.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram1.AxisX.Title.Text = "t [°C]"
        XyDiagram1.AxisX.Title.Visible = True
        XyDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.NumericScaleOptions.GridSpacing = 0.5R
        XyDiagram1.AxisY.NumericScaleOptions.AutoGrid = False
        XyDiagram1.AxisY.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram1.AxisY.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram1.AxisY.MinorCount = 1
        XyDiagram1.AxisY.WholeRange.Auto = False
        XyDiagram1.AxisY.WholeRange.MaxValueSerializable = "9.1773329048802"
        XyDiagram1.AxisY.WholeRange.MinValueSerializable = "4.1773329048802"
        XyDiagram1.AxisY.VisualRange.AutoSideMargins = True
        XyDiagram1.AxisY.WholeRange.AutoSideMargins = True
        XyDiagram1.AxisY.Tickmarks.CrossAxis = True
        XyDiagram1.AxisY.Title.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram1.AxisY.Title.Text = "h [m]"
        XyDiagram1.AxisY.Title.Visible = True
        XyDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram1.DefaultPane.ScrollBarOptions.YAxisScrollBarAlignment = DevExpress.XtraCharts.ScrollBarAlignment.Far
        XyDiagram1.DefaultPane.SizeInPixels = 100
        XyDiagram1.DefaultPane.SizeMode = DevExpress.XtraCharts.PaneSizeMode.UseSizeInPixels
        XyDiagram1.EnableAxisXScrolling = True
        XyDiagram1.EnableAxisXZooming = True
        XyDiagram1.EnableAxisYScrolling = True
        XyDiagram1.EnableAxisYZooming = True
        XyDiagram1.PaneDistance = 1
        Me.ChartControl2.Diagram = XyDiagram1
        Me.ChartControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartControl2.Legend.Antialiasing = True
        Me.ChartControl2.Location = New System.Drawing.Point(3, 3)
        Me.ChartControl2.Name = "ChartControl2"
        Series1.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Numerical
        PointSeriesLabel1.Angle = 100
        PointSeriesLabel1.Border.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        PointSeriesLabel1.LineLength = 15
        PointSeriesLabel1.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        PointSeriesLabel1.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.[Default]
        Series1.Label = PointSeriesLabel1
        Series1.Name = "TemperatureProfil"
        Series1.ShowInLegend = False
        SplineSeriesView1.LineMarkerOptions.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        SplineSeriesView1.LineMarkerOptions.Color = System.Drawing.Color.Yellow
        SplineSeriesView1.LineMarkerOptions.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        SplineSeriesView1.LineTensionPercent = 30
        Series1.View = SplineSeriesView1
        Me.ChartControl2.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1}
        PointSeriesLabel2.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        PointSeriesLabel2.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.JustifyAllAroundPoint
        Me.ChartControl2.SeriesTemplate.Label = PointSeriesLabel2
        Me.ChartControl2.SeriesTemplate.View = SplineSeriesView2
        Me.ChartControl2.Size = New System.Drawing.Size(591, 269)
        Me.ChartControl2.TabIndex = 0
        '
        'ToolTipController1
        '
        Me.ToolTipController1.AllowHtmlText = True
        '
        'AirTechnicalData
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbcAirTechnicalData)
        Me.Name = "AirTechnicalData"
        Me.Size = New System.Drawing.Size(603, 303)
        CType(Me.tbcAirTechnicalData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcAirTechnicalData.ResumeLayout(False)
        Me.tpData.ResumeLayout(False)
        Me.tpGraphics.ResumeLayout(False)
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SplineSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SplineSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcAirTechnicalData As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpData As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpGraphics As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ChartControl2 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents strategy1GroupControl As System.Windows.Forms.GroupBox
    Friend WithEvents strategy3GroupControl As System.Windows.Forms.GroupBox
    Friend WithEvents strategy2GroupControl As System.Windows.Forms.GroupBox

End Class
