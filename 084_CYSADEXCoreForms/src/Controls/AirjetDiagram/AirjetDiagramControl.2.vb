' Draws an air jet diagram on a DevExpress chart. Initialize stores the input, or a built-in
' sample when none is given, and builds an AirjetDiagramCalculator from it. It then adds six
' series whose points all come from that calculator, and sets fixed axis ranges. The diagonal
' curves start at StartPoint1a/1b and end at NahzonePunk5a/5b, the diffusor line joins the two
' start points, and the near-zone line joins the two end points, so together they outline the jet.
' The finished chart can be exported as an Image or written to a file, and the Point, Auslassdaten
' and ProConDifAirjetInput types it uses are defined below.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms
Imports DevExpress.XtraCharts
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports Tools
Imports CommonServiceLocator

Namespace Controls.AirjetDiagram
Public Class AirjetDiagramControl

    Public Property Input As ProConDifAirjetInput

    Public Property Calculator As AirjetDiagramCalculator
    ''' <summary>
    ''' Read when each series is created, so it must be set before Initialize to take effect; the
    ''' two curve series ignore it.
    ''' </summary>
    Public Property ShowInLegend As Boolean
    ''' <summary>
    ''' Input and Calculator are assigned before any series is built because every Create method
    ''' reads them. The ByRef parameter is never reassigned, so a caller passing Nothing still holds
    ''' Nothing afterwards.
    ''' </summary>
    Public Sub Initialize(Optional ByRef input As ProConDifAirjetInput = Nothing)
        ' IIf evaluates both branches, so CreateInputData runs even when an input is passed; its
        ' result is then discarded.
        Me.Input = CType(IIf(IsNothing(input), CreateInputData(), input), ProConDifAirjetInput)
        Me.Calculator = New AirjetDiagramCalculator(Me.Input)

        Me.chartControl.Series.Add(CreateSymmetrieAxisSerie())
        Me.chartControl.Series.Add(CreateNahzoneSerie())
        Me.chartControl.Series.Add(CreateCurveLeftSerie())
        Me.chartControl.Series.Add(CreateCurveRightSerie())
        Me.chartControl.Series.Add(CreateDiffusorPCDRSerie())
        Me.chartControl.Series.Add(CreateMaxVelocityOfTheJetSerie())

        ' The cast throws InvalidCastException if the chart's diagram is not an XYDiagram.
        Dim diagramm As XYDiagram = CType(Me.chartControl.Diagram, XYDiagram)
        diagramm.AxisX.Visible = True
        diagramm.AxisY.Visible = True

        ' The Y range is fixed at 0 to 5.2 whatever the input.
        diagramm.AxisY.Range.MinValueInternal = 0
        diagramm.AxisY.Range.MaxValueInternal = 5.2
        diagramm.AxisX.Range.MinValueInternal = -3
        diagramm.AxisX.Range.MaxValueInternal = 3
        ' This overrides the -3 set just above, so the left edge follows the wall distance; with
        ' the sample input (0.8) the X axis runs from -0.8 to 3.
        diagramm.AxisX.Range.MinValueInternal = -Me.Input.Wandabstand

        Me.chartControl.Legend.Visible = True

        Me.chartControl.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Draws a black dash-dot-dot line between the calculator's two symmetry axis points, with a
    ''' title translated through the service locator.
    ''' </summary>
    Private Function CreateSymmetrieAxisSerie() As Series
        Dim translation As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim title As String = translation.Translate("symmetryaxis")
        Dim serie As New Series(title, ViewType.Line)

        serie.ArgumentScaleType = ScaleType.Numerical
        serie.ValueScaleType = ScaleType.Numerical
        serie.LabelsVisibility = DevExpress.Utils.DefaultBoolean.False
        serie.ShowInLegend = ShowInLegend

        ' Setzen der Symmetrieachsen-Daten.
        Dim p1 As Point = Calculator.SymmetrieAxisPoint1
        Dim p2 As Point = Calculator.SymmetrieAxisPoint2
        serie.Points.Add(New SeriesPoint(p1.X, {p1.Y}))
        serie.Points.Add(New SeriesPoint(p2.X, {p2.Y}))

        Dim myView As LineSeriesView = CType(serie.View, LineSeriesView)
        myView.Color = Color.Black
        myView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.DashDotDot
        myView.LineStyle.Thickness = 1
        myView.LineMarkerOptions.Size = 1

        Return serie
    End Function

    ''' <summary>
    ''' The legend title shows the X of the right end point with one decimal in the current culture;
    ''' for example, p2.X = 1.26 gives "... L0.2 = 1.3 m".
    ''' </summary>
    Private Function CreateNahzoneSerie() As Series
        Dim p1 As Point = Calculator.NahzonePunk5a
        Dim p2 As Point = Calculator.NahzonePunk5b
        Dim translation As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim nameText As String = translation.Translate("Nahzone")
        Dim title As String = String.Format("{0} L0.2 = {1:n1} m", nameText, p2.X)
        Dim serie As New Series(title, ViewType.Line)

        serie.ArgumentScaleType = ScaleType.Numerical
        serie.ValueScaleType = ScaleType.Numerical
        serie.LabelsVisibility = DevExpress.Utils.DefaultBoolean.False
        serie.ShowInLegend = ShowInLegend

        serie.Points.Add(New SeriesPoint(p1.X, {p1.Y}))
        serie.Points.Add(New SeriesPoint(p2.X, {p2.Y}))

        Dim myView As LineSeriesView = CType(serie.View, LineSeriesView)
        myView.Color = Color.Green
        myView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.DashDotDot
        myView.LineStyle.Thickness = 1
        myView.LineMarkerOptions.Size = 1
        myView.LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.Circle

        Return serie
    End Function

    ''' <summary>
    ''' Spline through five calculator points, from the left start point to the left near-zone
    ''' point. It has an empty title and is always hidden from the legend.
    ''' </summary>
    Private Function CreateCurveLeftSerie() As Series
        Dim serie As New Series("", ViewType.Spline)

        serie.ArgumentScaleType = ScaleType.Numerical
        serie.ValueScaleType = ScaleType.Numerical
        serie.LabelsVisibility = DevExpress.Utils.DefaultBoolean.False
        serie.ShowInLegend = False

        ' Setzen der linken Curve.
        Dim p1 As Point = Calculator.StartPoint1a
        Dim p2 As Point = Calculator.HilfsPoint2a
        Dim p3 As Point = Calculator.IsovelenPunkt3a
        Dim p4 As Point = Calculator.HilfsPoint4a
        Dim p5 As Point = Calculator.NahzonePunk5a
        serie.Points.Add(New SeriesPoint(p1.X, {p1.Y}))
        serie.Points.Add(New SeriesPoint(p2.X, {p2.Y}))
        serie.Points.Add(New SeriesPoint(p3.X, {p3.Y}))
        serie.Points.Add(New SeriesPoint(p4.X, {p4.Y}))
        serie.Points.Add(New SeriesPoint(p5.X, {p5.Y}))

        ' The cast relies on the spline view being a LineSeriesView.
        Dim myView As LineSeriesView = CType(serie.View, LineSeriesView)
        myView.Color = Color.Black
        myView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dash
        myView.LineStyle.Thickness = 1
        myView.LineMarkerOptions.Size = 1
        myView.LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.Circle

        Return serie
    End Function

    ''' <summary>
    ''' Mirror of the left curve, using the "b" points.
    ''' </summary>
    Private Function CreateCurveRightSerie() As Series
        Dim serie As New Series("", ViewType.Spline)

        serie.ArgumentScaleType = ScaleType.Numerical
        serie.ValueScaleType = ScaleType.Numerical
        serie.LabelsVisibility = DevExpress.Utils.DefaultBoolean.False
        serie.ShowInLegend = False

        ' Setzen der rechten Curve.
        Dim p1 As Point = Calculator.StartPoint1b
        Dim p2 As Point = Calculator.HilfsPoint2b
        Dim p3 As Point = Calculator.IsovelenPunkt3b
        Dim p4 As Point = Calculator.HilfsPoint4b
        Dim p5 As Point = Calculator.NahzonePunk5b
        serie.Points.Add(New SeriesPoint(p1.X, {p1.Y}))
        serie.Points.Add(New SeriesPoint(p2.X, {p2.Y}))
        serie.Points.Add(New SeriesPoint(p3.X, {p3.Y}))
        serie.Points.Add(New SeriesPoint(p4.X, {p4.Y}))
        serie.Points.Add(New SeriesPoint(p5.X, {p5.Y}))


        Dim myView As LineSeriesView = CType(serie.View, LineSeriesView)
        myView.Color = Color.Black
        myView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dash
        myView.LineStyle.Thickness = 1
        myView.LineMarkerOptions.Size = 1
        myView.LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.Circle

        Return serie
    End Function

    ''' <summary>
    ''' For example, the default Frontplatte "R" with an unset Abmessung gives the title "PCDR / ",
    ''' because String.Format writes a null argument as an empty string.
    ''' </summary>
    Private Function CreateDiffusorPCDRSerie() As Series
        Dim t As String = Input.Frontplatte
        Dim title As String = String.Format("PCD{0} / {1}", t, Input.Auslassdaten.Abmessung)
        Dim serie As New Series(title, ViewType.Line)

        serie.ArgumentScaleType = ScaleType.Numerical
        serie.ValueScaleType = ScaleType.Numerical
        serie.LabelsVisibility = DevExpress.Utils.DefaultBoolean.False
        serie.ShowInLegend = ShowInLegend

        ' Setzen der Auslassbreitendaten.
        Dim p1 As Point = Calculator.StartPoint1a
        Dim p2 As Point = Calculator.StartPoint1b
        serie.Points.Add(New SeriesPoint(p1.X, {p1.Y}))
        serie.Points.Add(New SeriesPoint(p2.X, {p2.Y}))

        Dim myView As LineSeriesView = CType(serie.View, LineSeriesView)
        myView.Color = Color.Blue
        myView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid
        myView.LineStyle.Thickness = 1
        myView.LineMarkerOptions.Size = 1

        Return serie
    End Function

    ''' <summary>
    ''' Draws a short red dashed marker 0.4 wide, centred on the first symmetry axis point and 0.5
    ''' above it. For example, p1 = (0, 3) gives a segment from (-0.2, 3.5) to (0.2, 3.5), and vmax
    ''' = 1.5 gives the title "v_max ~1.50 m/s".
    ''' </summary>
    Private Function CreateMaxVelocityOfTheJetSerie() As Series
        Dim vmax As Double = Calculator.StrahlgeschwindigkeitMax
        Dim title As String = String.Format("v_max ~{0:n2} m/s", vmax)
        Dim serie As New Series(title, ViewType.Line)

        serie.ArgumentScaleType = ScaleType.Numerical
        serie.ValueScaleType = ScaleType.Numerical
        serie.LabelsVisibility = DevExpress.Utils.DefaultBoolean.False
        serie.ShowInLegend = ShowInLegend

        Dim p1 As Point = Calculator.SymmetrieAxisPoint1
        serie.Points.Add(New SeriesPoint(p1.X - 0.2, {p1.Y + 0.5}))
        serie.Points.Add(New SeriesPoint(p1.X + 0.2, {p1.Y + 0.5}))

        Dim myView As LineSeriesView = CType(serie.View, LineSeriesView)
        myView.Color = Color.Red
        myView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dash
        myView.LineStyle.Thickness = 1
        myView.LineMarkerOptions.Size = 1

        Return serie
    End Function

    ''' <summary>
    ''' Sample input used when Initialize receives Nothing. C13, C14, Abmessung, Isovelenradius and
    ''' Durchlassabstand keep their default values.
    ''' </summary>
    Private Function CreateInputData() As ProConDifAirjetInput
        Dim myAuslassdaten As New Auslassdaten()
        myAuslassdaten.Durchlassbreite = 0.5
        myAuslassdaten.C01 = 0
        myAuslassdaten.C02 = 0.0075
        myAuslassdaten.C03 = -0.002
        myAuslassdaten.C04 = -0.0185
        myAuslassdaten.C05 = -0.023
        myAuslassdaten.C06 = 0.1495
        myAuslassdaten.C07 = -15.0
        myAuslassdaten.C08 = 22.0
        myAuslassdaten.C09 = 0.5
        myAuslassdaten.C10 = -2.6
        myAuslassdaten.C11 = 0.5
        myAuslassdaten.C12 = 5.0
        myAuslassdaten.F01 = 1.7
        myAuslassdaten.F02 = 1.0
        myAuslassdaten.F03 = -0.4286
        myAuslassdaten.F04 = 1.4286

        Dim myInputdata As New ProConDifAirjetInput()
        myInputdata.DeltaTemperatur = -6.0
        myInputdata.Ausblashoehe = 3.0
        myInputdata.Volumenstrom = 601.2
        myInputdata.Wandabstand = 0.8
        myInputdata.Auslassdaten = myAuslassdaten

        Return myInputdata
    End Function

    ''' <summary>
    ''' Image.FromStream needs its stream to stay open for the image's lifetime. The Using block
    ''' disposes the export stream, so the bytes are copied into a second MemoryStream that stays
    ''' with the returned image.
    ''' </summary>
    Public Function GetChartImage(ByVal format As ImageFormat) As Image
        Using stream As New MemoryStream()
            Me.chartControl.ExportToImage(stream, format)
            Return Image.FromStream(New MemoryStream(stream.ToArray()))
        End Using
    End Function

    ''' <summary>
    ''' Writes straight to the file in the requested format and overwrites nothing in the control.
    ''' </summary>
    Public Sub SaveChartImageToFile(ByVal fileName As String, ByVal format As ImageFormat)
        Me.chartControl.ExportToImage(fileName, format)
    End Sub

    ''' <summary>
    ''' True only when Wandabstand divided by the calculator's isovel radius lies strictly between
    ''' 0.3 and 1.0. For example, 0.8 / 1.6 = 0.5 gives True and 0.8 / 0.5 = 1.6 gives False. A
    ''' radius below 0.00001 in magnitude returns False before the division.
    ''' </summary>
    Private Function MitWandeinfluss() As Boolean
        Dim dy3 As Double = Input.Wandabstand
        Dim lftiso As Double = Calculator.IsovelenRadius()

        If (Math.Abs(lftiso) < 0.00001) Then
            Return False
        End If
        Dim dy3_lftiso As Double = dy3 / lftiso
        Dim ret As Boolean = ((0.3 < dy3_lftiso AndAlso dy3_lftiso < 1.0))

        Return ret
    End Function

End Class


#Region "Eingabeklassen"
''' <summary>
''' Inside this namespace, Point resolves to this structure, so coordinates keep fractional Double
''' values such as the ±0.2 offsets.
''' </summary>
Public Structure Point

    Public Property X As Double
    Public Property Y As Double

    Public Sub New(x As Double, y As Double)
        Me.X = x
        Me.Y = y
    End Sub

End Structure

''' <summary>
''' Outlet data copied into the input. Abmessung appears in the diffusor series title.
''' </summary>
Public Class Auslassdaten

    Public Property Durchlassbreite As Double
    Public Property Abmessung As String
    Public Property C01 As Double
    Public Property C02 As Double
    Public Property C03 As Double
    Public Property C04 As Double
    Public Property C05 As Double
    Public Property C06 As Double
    Public Property C07 As Double
    Public Property C08 As Double
    Public Property C09 As Double
    Public Property C10 As Double
    Public Property C11 As Double
    Public Property C12 As Double
    Public Property C13 As Double
    Public Property C14 As Double
    Public Property F01 As Double
    Public Property F02 As Double
    Public Property F03 As Double
    Public Property F04 As Double

End Class

''' <summary>
''' Frontplatte defaults to "R" and is shown in the diffusor title. Wandabstand sets the X axis
''' minimum and is used by MitWandeinfluss.
''' </summary>
Public Class ProConDifAirjetInput

    Public Property Frontplatte As String = "R"
    Public Property Ausblashoehe As Double
    Public Property Isovelenradius As Double
    Public Property Volumenstrom As Double
    Public Property Durchlassabstand As Double
    Public Property DeltaTemperatur As Double
    Public Property Wandabstand As Double
    Public Property Auslassdaten As Auslassdaten
End Class

#End Region

End Namespace
