<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PressureDiagram
    Inherits System.Windows.Forms.UserControl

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
        Dim XyDiagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PointSeriesLabel1 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim PointOptions1 As DevExpress.XtraCharts.PointOptions = New DevExpress.XtraCharts.PointOptions()
        Dim SplineSeriesView1 As DevExpress.XtraCharts.SplineSeriesView = New DevExpress.XtraCharts.SplineSeriesView()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PointSeriesLabel2 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim PointOptions2 As DevExpress.XtraCharts.PointOptions = New DevExpress.XtraCharts.PointOptions()
        Dim LineSeriesView1 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim Series3 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PointSeriesLabel3 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim PointOptions3 As DevExpress.XtraCharts.PointOptions = New DevExpress.XtraCharts.PointOptions()
        Dim SplineSeriesView2 As DevExpress.XtraCharts.SplineSeriesView = New DevExpress.XtraCharts.SplineSeriesView()
        Dim Series4 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PointSeriesLabel4 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim PointOptions4 As DevExpress.XtraCharts.PointOptions = New DevExpress.XtraCharts.PointOptions()
        Dim LineSeriesView2 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim Series5 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PointSeriesLabel5 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim PointOptions5 As DevExpress.XtraCharts.PointOptions = New DevExpress.XtraCharts.PointOptions()
        Dim LineSeriesView3 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim Series6 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PointSeriesLabel6 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim PointOptions6 As DevExpress.XtraCharts.PointOptions = New DevExpress.XtraCharts.PointOptions()
        Dim PointSeriesView1 As DevExpress.XtraCharts.PointSeriesView = New DevExpress.XtraCharts.PointSeriesView()
        Dim PointSeriesLabel7 As DevExpress.XtraCharts.PointSeriesLabel = New DevExpress.XtraCharts.PointSeriesLabel()
        Dim SplineSeriesView3 As DevExpress.XtraCharts.SplineSeriesView = New DevExpress.XtraCharts.SplineSeriesView()
        Me.chartDiagram = New DevExpress.XtraCharts.ChartControl()
        CType(Me.chartDiagram, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SplineSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SplineSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PointSeriesLabel7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SplineSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chartDiagram
        '
        Me.chartDiagram.BackColor = System.Drawing.Color.Transparent
        Me.chartDiagram.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        '
        'chartDiagram.Diagram
        '
        XyDiagram1.AxisX.GridLines.LineStyle.Thickness = 2
        XyDiagram1.AxisX.GridLines.Visible = True
        XyDiagram1.AxisX.WholeRange.Auto = False
        XyDiagram1.AxisX.WholeRange.MaxValueSerializable = "600"
        XyDiagram1.AxisX.WholeRange.MinValueSerializable = "0"
        XyDiagram1.AxisX.VisualRange.AutoSideMargins = True
        XyDiagram1.AxisX.WholeRange.AutoSideMargins = True
        XyDiagram1.AxisX.Title.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        XyDiagram1.AxisX.Title.Text = "Volume flow in l/s"
        XyDiagram1.AxisX.Title.Visible = True
        XyDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.NumericScaleOptions.GridSpacing = 10.0R
        XyDiagram1.AxisY.NumericScaleOptions.AutoGrid = False
        XyDiagram1.AxisY.MinorCount = 1
        XyDiagram1.AxisY.WholeRange.Auto = False
        XyDiagram1.AxisY.WholeRange.MaxValueSerializable = "200"
        XyDiagram1.AxisY.WholeRange.MinValueSerializable = "0"
        XyDiagram1.AxisY.VisualRange.AutoSideMargins = True
        XyDiagram1.AxisY.WholeRange.AutoSideMargins = True
        XyDiagram1.AxisY.Tickmarks.MinorVisible = False
        XyDiagram1.AxisY.Title.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        XyDiagram1.AxisY.Title.Text = "Initial differential pressure in Pa"
        XyDiagram1.AxisY.Title.Visible = True
        XyDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        Me.chartDiagram.Diagram = XyDiagram1
        Me.chartDiagram.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartDiagram.Legend.AlignmentHorizontal = DevExpress.XtraCharts.LegendAlignmentHorizontal.Center
        Me.chartDiagram.Legend.AlignmentVertical = DevExpress.XtraCharts.LegendAlignmentVertical.Top
        Me.chartDiagram.Legend.Direction = DevExpress.XtraCharts.LegendDirection.LeftToRight
        Me.chartDiagram.Location = New System.Drawing.Point(0, 0)
        Me.chartDiagram.Name = "chartDiagram"
        Series1.ArgumentDataMember = "x"
        Series1.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Numerical
        PointSeriesLabel1.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        PointOptions1.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Number
        PointOptions1.ValueNumericOptions.Precision = 4
        PointSeriesLabel1.PointOptions = PointOptions1
        Series1.Label = PointSeriesLabel1
        Series1.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series1.Name = "Polynom"
        Series1.ShowInLegend = False
        Series1.ValueDataMembersSerializable = "y"
        SplineSeriesView1.LineMarkerOptions.Size = 1
        SplineSeriesView1.LineTensionPercent = 100
        Series1.View = SplineSeriesView1
        Series2.ArgumentDataMember = "x"
        Series2.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Numerical
        PointSeriesLabel2.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        PointOptions2.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Number
        PointOptions2.ValueNumericOptions.Precision = 4
        PointSeriesLabel2.PointOptions = PointOptions2
        Series2.Label = PointSeriesLabel2
        Series2.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series2.Name = "PolynomB"
        Series2.ShowInLegend = False
        Series2.ValueDataMembersSerializable = "y"
        LineSeriesView1.LineMarkerOptions.Visible = False
        Series2.View = LineSeriesView1
        Series3.ArgumentDataMember = "x"
        Series3.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Numerical
        PointSeriesLabel3.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        PointOptions3.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Number
        PointOptions3.ValueNumericOptions.Precision = 4
        PointSeriesLabel3.PointOptions = PointOptions3
        Series3.Label = PointSeriesLabel3
        Series3.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series3.Name = "PolynomD"
        Series3.ShowInLegend = False
        Series3.ValueDataMembersSerializable = "y"
        SplineSeriesView2.LineMarkerOptions.Size = 1
        SplineSeriesView2.LineTensionPercent = 100
        Series3.View = SplineSeriesView2
        Series4.ArgumentDataMember = "x"
        Series4.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Numerical
        PointSeriesLabel4.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        PointOptions4.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Number
        PointOptions4.ValueNumericOptions.Precision = 4
        PointSeriesLabel4.PointOptions = PointOptions4
        Series4.Label = PointSeriesLabel4
        Series4.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series4.Name = "LineX"
        Series4.ShowInLegend = False
        Series4.ValueDataMembersSerializable = "y"
        LineSeriesView2.Color = System.Drawing.Color.Black
        LineSeriesView2.LineMarkerOptions.Visible = False
        LineSeriesView2.LineStyle.Thickness = 1
        Series4.View = LineSeriesView2
        Series5.ArgumentDataMember = "x"
        Series5.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Numerical
        PointSeriesLabel5.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        PointOptions5.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Number
        PointOptions5.ValueNumericOptions.Precision = 4
        PointSeriesLabel5.PointOptions = PointOptions5
        Series5.Label = PointSeriesLabel5
        Series5.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series5.Name = "LineY"
        Series5.ShowInLegend = False
        Series5.ValueDataMembersSerializable = "y"
        LineSeriesView3.Color = System.Drawing.Color.Black
        LineSeriesView3.LineMarkerOptions.Visible = False
        LineSeriesView3.LineStyle.Thickness = 1
        Series5.View = LineSeriesView3
        Series6.ArgumentDataMember = "x"
        Series6.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Numerical
        PointSeriesLabel6.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        PointOptions6.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Number
        PointOptions6.ValueNumericOptions.Precision = 4
        PointSeriesLabel6.PointOptions = PointOptions6
        Series6.Label = PointSeriesLabel6
        Series6.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series6.Name = "VPoint"
        Series6.ShowInLegend = False
        Series6.ValueDataMembersSerializable = "y"
        PointSeriesView1.Color = System.Drawing.Color.Yellow
        PointSeriesView1.PointMarkerOptions.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        PointSeriesView1.PointMarkerOptions.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series6.View = PointSeriesView1
        Me.chartDiagram.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1, Series2, Series3, Series4, Series5, Series6}
        Me.chartDiagram.SeriesTemplate.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Numerical
        PointSeriesLabel7.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Me.chartDiagram.SeriesTemplate.Label = PointSeriesLabel7
        Me.chartDiagram.SeriesTemplate.View = SplineSeriesView3
        Me.chartDiagram.Size = New System.Drawing.Size(491, 379)
        Me.chartDiagram.SmallChartText.TextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.chartDiagram.TabIndex = 0
        '
        'PressureDiagram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chartDiagram)
        Me.Name = "PressureDiagram"
        Me.Size = New System.Drawing.Size(491, 379)
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SplineSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SplineSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PointSeriesLabel7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SplineSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartDiagram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chartDiagram As DevExpress.XtraCharts.ChartControl

End Class
