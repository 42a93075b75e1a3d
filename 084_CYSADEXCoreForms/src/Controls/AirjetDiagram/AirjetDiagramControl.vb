' Draws an air-jet diagram on a DevExpress chart, and can feed it from one of two sources.
' Initialize takes a ProConDifAirjetInput, or builds sample data when none is given, and has an
' AirjetDiagramCalculator derive every point. InitializeGeneric takes coordinates already stored
' in an AirjetDiagramGenericDataAdapter, which the shared GetAirjetDiagramData fills from a
' product's technical properties and order code. Both paths call the same Create*Serie helpers,
' whose isGeneric flag decides whether points come from the arguments or from Calculator. The
' finished chart can be exported to an image or a file, and the Point, Auslassdaten and
' ProConDifAirjetInput types at the end carry the data.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Business.Product.Objects
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports CYSADEX.Core.Services.UI
Imports CommonServiceLocator
Imports CYSADEX.Core.Services
Imports System
Imports DevExpress.Drawing
Imports System.IO
Imports System.Drawing

Namespace Controls.AirjetDiagram
''' <summary>
''' Each series is built once, during initialization, so any setting a helper reads at creation
''' time, such as ShowInLegend, must be set before Initialize or InitializeGeneric is called.
''' </summary>
Public Class AirjetDiagramControl
    Inherits UserControl

    ''' <summary>
    ''' Read only by the calculator path: it sets the X-axis start in Initialize and the PCDR title
    ''' when isGeneric is False.
    ''' </summary>
    Dim _Input As ProConDifAirjetInput

    Property Input As ProConDifAirjetInput
        Get
            Return _Input
        End Get
        Set(value As ProConDifAirjetInput)
            _Input = value
        End Set
    End Property

    ''' <summary>
    ''' Source of every point in the calculator path; Initialize rebuilds it from Input before any
    ''' series is created.
    ''' </summary>
    Dim _Calculator As AirjetDiagramCalculator

    Property Calculator As AirjetDiagramCalculator
        Get
            Return _Calculator
        End Get
        Set(value As AirjetDiagramCalculator)
            _Calculator = value
        End Set
    End Property

    Dim _ShowInLegend As Boolean

    ''' <summary>
    ''' Read as each titled series is created, so changing it afterwards does not affect series
    ''' already on the chart; the two curve series are always hidden from the legend whatever this
    ''' holds.
    ''' </summary>
    Property ShowInLegend As Boolean
        Get
            Return _ShowInLegend
        End Get
        Set(value As Boolean)
            _ShowInLegend = value
        End Set
    End Property

    ''' <summary>
    ''' A null input falls back to CreateInputData's sample values. Input and Calculator are
    ''' assigned first because every helper called below reads Calculator. Series are appended to
    ''' the chart without clearing, so a second call adds a second set.
    ''' </summary>
    Sub Initialize(Optional byRef input As ProConDifAirjetInput = Nothing)
        Me.Input = IIf(IsNothing(input), CreateInputData(), input)
        Me.Calculator = New AirjetDiagramCalculator(Me.Input)

        chartControl.Series.Add(CreateSymmetrieAxisSerie())
        chartControl.Series.Add(CreateNahzoneSerie())


        ' Left Kurve
        chartControl.Series.Add(CreateCurveLeftSerie())
        ' RightKurve
        chartControl.Series.Add(CreateCurveRightSerie)

        ' Diffusor Einbruchkreis
        chartControl.Series.Add(CreateDiffusorPCDRSerie())

        ' Max V  0.5 m
        chartControl.Series.Add(CreateMaxVelocityOfTheJetSerie())

        With CType(chartControl.Diagram, XYDiagram)
            .AxisX.Visible = True
            .AxisY.Visible = True

            ' The Y range is fixed at 0 to 5.2 whatever the input holds.
            .AxisY.Range.MinValueInternal = 0
            .AxisY.Range.MaxValueInternal = 5.2

            .AxisX.Range.MinValueInternal = -3
            .AxisX.Range.MaxValueInternal = 3
            ' The left edge follows the input, e.g. the sample Wandabstand 0.8 gives -0.8.
            .AxisX.Range.MinValueInternal = -Me.Input.Wandabstand
        End With

        chartControl.Legend.Visible = True
        chartControl.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Builds the same six series from precomputed coordinates and passes isGeneric True to each
    ''' helper, so neither Input nor Calculator is read and both may be Nothing here.
    ''' </summary>
    Sub InitializeGeneric(ByRef inputData As AirjetDiagramGenericDataAdapter)

        ' Symmetrie
        Dim symStart As Point = New Point(inputData.X_sym, inputData.Y_sym_top)
        Dim symEnd As Point = New Point(inputData.X_sym, inputData.Y_sym_bottom)
        ' Vertical line at X_sym running from Y_sym_top to Y_sym_bottom.
        chartControl.Series.Add(CreateSymmetrieAxisSerie(symStart, symEnd, True))

        ' NaHZone
        Dim nahZoneStart As Point = New Point(inputData.X_gnd_l, inputData.Y_gnd)
        Dim nahZoneEnd As Point = New Point(inputData.X_gnd_r, inputData.Y_gnd)
        ' Horizontal line at height Y_gnd between the left and right ground X values.
        chartControl.Series.Add(CreateNahzoneSerie(nahZoneStart, nahZoneEnd, True))

        ' Curve Left
        Dim curveLeftP1 As Point = New Point(inputData.X_jet1_l, inputData.Y_jet1)
        Dim curveLeftP2 As Point = New Point(inputData.X_jet2_l, inputData.Y_jet2)
        Dim curveLeftP3 As Point = New Point(inputData.X_jet3_l, inputData.Y_jet3)
        Dim curveLeftP4 As Point = New Point(inputData.X_jet4_l, inputData.Y_jet4)
        Dim curveLeftP5 As Point = New Point(inputData.X_jet5_l, inputData.Y_jet5)

        ' The left and right curves share the heights Y_jet1 to Y_jet5 and differ only in their X
        ' values, so the pair is mirrored when the adapter's left and right X values are.
        chartControl.Series.Add(CreateCurveLeftSerie(curveLeftP1, curveLeftP2, curveLeftP3, curveLeftP4, curveLeftP5, True))

        ' Curve Right
        Dim curveRightP1 As Point = New Point(inputData.X_jet1_r, inputData.Y_jet1)
        Dim curveRightP2 As Point = New Point(inputData.X_jet2_r, inputData.Y_jet2)
        Dim curveRightP3 As Point = New Point(inputData.X_jet3_r, inputData.Y_jet3)
        Dim curveRightP4 As Point = New Point(inputData.X_jet4_r, inputData.Y_jet4)
        Dim curveRightP5 As Point = New Point(inputData.X_jet5_r, inputData.Y_jet5)
        chartControl.Series.Add(CreateCurveRightSerie(curveRightP1, curveRightP2, curveRightP3, curveRightP4, curveRightP5, True))

        ' Diffusor Einbruchkreis
        Dim pcdrLeft As Point = New Point(inputData.X_atd_l, inputData.Y_atd)
        Dim pcdrRight As Point = New Point(inputData.X_atd_r, inputData.Y_atd)
        ' FrontPlate and Size go only into the series title.
        chartControl.Series.Add(CreateDiffusorPCDRSerie(pcdrLeft, pcdrRight, inputData.FrontPlate, inputData.Size, True))

        ' Max V  0.5 m
        Dim vMaxPl As Point = New Point(inputData.X_vmx_l, inputData.Y_vmx)
        Dim vMaxPr As Point = New Point(inputData.X_vmx_r, inputData.Y_vmx)
        ' Y_vmx serves both as the height of the line and as the number shown in its title.
        chartControl.Series.Add(CreateMaxVelocityOfTheJetSerie(vMaxPl, vMaxPr, inputData.Y_vmx, True))

        With CType(chartControl.Diagram, XYDiagram)
            .AxisX.Visibility = DevExpress.Utils.DefaultBoolean.True
            .AxisY.Visibility = DevExpress.Utils.DefaultBoolean.True

            ' The top gets headroom above the PCDR line, e.g. Y_atd 3 gives a range of 0 to 3.5.
            .AxisY.VisualRange.SetMinMaxValues(0, inputData.Y_atd + 0.5)

            ' e.g. WallDistance 0.8 and X_jet1_r 1.0 give an X range of -0.8 to 1.2.
            .AxisX.VisualRange.SetMinMaxValues(-inputData.WallDistance, inputData.X_jet1_r + 0.2)

        End With

        chartControl.Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
        chartControl.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' The title is translated through an ITranslatingService resolved from the service locator on
    ''' every call, so the locator must be configured before the chart is built.
    ''' </summary>
    Private Function CreateSymmetrieAxisSerie(Optional p As Point = Nothing, Optional q As Point = Nothing, Optional isGeneric As Boolean = False) As Series
        Dim sti = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim stxt = sti.Translate("symmetryaxis")

        Dim symSerie As New Series(stxt, ViewType.Line)
        symSerie.ArgumentScaleType = ScaleType.Numerical
        symSerie.ValueScaleType = ScaleType.Numerical
        symSerie.LabelsVisibility = DefaultBoolean.False
        symSerie.ShowInLegend = Me.ShowInLegend

        ' Punkte hinzufügen
        p = If(isGeneric, p, Calculator.SymmetrieAxisPoint1)
        q = If(isGeneric, q, Calculator.SymmetrieAxisPoint2)

        symSerie.Points.Add(New SeriesPoint(p.X, p.Y))
        symSerie.Points.Add(New SeriesPoint(q.X, q.Y))

        ' Visualisierung
        Dim symLineView As LineSeriesView = symSerie.View
        symLineView.Color = Color.Black
        symLineView.LineStyle.DashStyle = DashStyle.DashDotDot
        symLineView.LineStyle.Thickness = 1
        symLineView.LineMarkerOptions.Size = 1
        Return symSerie
    End Function

    ''' <summary>
    ''' The points are resolved before the title because the title shows the right end's X with one
    ''' decimal, e.g. p5b.X 2.46 gives "L0.2 = 2.5 m", with the current culture's decimal separator.
    ''' </summary>
    Private Function CreateNahzoneSerie(Optional p5a As Point = Nothing, Optional p5b As Point = Nothing, Optional isGeneric As Boolean = False) As Series

        ' Punkte hinzufügen
        p5a = If(isGeneric, p5a, Calculator.NahzonePunk5a)
        p5b = If(isGeneric, p5b, Calculator.NahzonePunk5b)

        Dim ti = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim stxt = ti.Translate("Nahzone")

        Dim serieTitle As String = String.Format("{0} L0.2 = {1:n1} m", stxt, p5b.X)

        Dim nahZoneSerie As New Series(serieTitle, ViewType.Line)
        nahZoneSerie.ArgumentScaleType = ScaleType.Numerical
        nahZoneSerie.ValueScaleType = ScaleType.Numerical
        nahZoneSerie.LabelsVisibility = DefaultBoolean.False
        nahZoneSerie.ShowInLegend = Me.ShowInLegend

        nahZoneSerie.Points.Add(New SeriesPoint(p5a.X, p5a.Y))
        nahZoneSerie.Points.Add(New SeriesPoint(p5b.X, p5b.Y))

        ' Visualisierung
        Dim nahZoneLineView As LineSeriesView = nahZoneSerie.View
        nahZoneLineView.Color = Color.Green
        nahZoneLineView.LineStyle.DashStyle = DashStyle.DashDotDot
        nahZoneLineView.LineStyle.Thickness = 1
        nahZoneLineView.LineMarkerOptions.Size = 1
        nahZoneLineView.LineMarkerOptions.Kind = MarkerKind.Circle

        Return nahZoneSerie
    End Function

    ''' <summary>
    ''' Spline through five points with an empty name and no legend entry. In the calculator path
    ''' its first point is StartPoint1a, the PCDR line's left end, and its last is NahzonePunk5a,
    ''' the Nahzone line's left end, so the curve joins both lines.
    ''' </summary>
    Private Function CreateCurveLeftSerie(Optional p1a As Point = Nothing, Optional p2a As Point = Nothing,
                                          Optional p3a As Point = Nothing, Optional p4a As Point = Nothing,
                                          Optional p5a As Point = Nothing, Optional isGeneric As Boolean = False) As Series
        Dim leftSerie As New Series("", ViewType.Spline)
        leftSerie.ArgumentScaleType = ScaleType.Numerical
        leftSerie.ValueScaleType = ScaleType.Numerical
        leftSerie.LabelsVisibility = DefaultBoolean.False
        leftSerie.ShowInLegend = False

        ' Punkte hinzufügen
        p1a = If(isGeneric, p1a, Calculator.StartPoint1a)
        p2a = If(isGeneric, p2a, Calculator.HilfsPoint2a)
        p3a = If(isGeneric, p3a, Calculator.IsovelenPunkt3a)
        p4a = If(isGeneric, p4a, Calculator.HilfsPoint4a)
        p5a = If(isGeneric, p5a, Calculator.NahzonePunk5a)

        leftSerie.Points.Add(New SeriesPoint(p1a.X, p1a.Y))
        leftSerie.Points.Add(New SeriesPoint(p2a.X, p2a.Y))
        leftSerie.Points.Add(New SeriesPoint(p3a.X, p3a.Y))
        leftSerie.Points.Add(New SeriesPoint(p4a.X, p4a.Y))
        leftSerie.Points.Add(New SeriesPoint(p5a.X, p5a.Y))

        ' Visualisierung
        Dim splineView1 As LineSeriesView = leftSerie.View
        splineView1.Color = Color.Black
        splineView1.LineStyle.DashStyle = DashStyle.Dash
        splineView1.LineStyle.Thickness = 1
        splineView1.LineMarkerOptions.Size = 1
        splineView1.LineMarkerOptions.Kind = MarkerKind.Circle
        Return leftSerie
    End Function

    ''' <summary>
    ''' Right-hand counterpart of CreateCurveLeftSerie. It uses the "b" points, so in the calculator
    ''' path it starts at the PCDR line's right end and finishes at NahzonePunk5b.
    ''' </summary>
    Private Function CreateCurveRightSerie(Optional p1b As Point = Nothing, Optional p2b As Point = Nothing,
                                           Optional p3b As Point = Nothing, Optional p4b As Point = Nothing,
                                           Optional p5b As Point = Nothing, Optional isGeneric As Boolean = False) As Series
        Dim rightSerie As New Series("", ViewType.Spline)
        rightSerie.ArgumentScaleType = ScaleType.Numerical
        rightSerie.ValueScaleType = ScaleType.Numerical
        rightSerie.LabelsVisibility = DefaultBoolean.False
        rightSerie.ShowInLegend = False

        ' Punkte hinzufügen
        p1b = If(isGeneric, p1b, Calculator.StartPoint1b)
        p2b = If(isGeneric, p2b, Calculator.HilfsPoint2b)
        p3b = If(isGeneric, p3b, Calculator.IsovelenPunkt3b)
        p4b = If(isGeneric, p4b, Calculator.HilfsPoint4b)
        p5b = If(isGeneric, p5b, Calculator.NahzonePunk5b)

        rightSerie.Points.Add(New SeriesPoint(p1b.X, p1b.Y))
        rightSerie.Points.Add(New SeriesPoint(p2b.X, p2b.Y))
        rightSerie.Points.Add(New SeriesPoint(p3b.X, p3b.Y))
        rightSerie.Points.Add(New SeriesPoint(p4b.X, p4b.Y))
        rightSerie.Points.Add(New SeriesPoint(p5b.X, p5b.Y))

        ' Visualisierung
        Dim splineView2 As LineSeriesView = rightSerie.View
        splineView2.Color = Color.Black
        splineView2.LineStyle.DashStyle = DashStyle.Dash
        splineView2.LineStyle.Thickness = 1
        splineView2.LineMarkerOptions.Size = 1
        splineView2.LineMarkerOptions.Kind = MarkerKind.Circle
        Return rightSerie
    End Function

    ''' <summary>
    ''' The title is "PCD" followed by the front plate, a slash and the size. With the default
    ''' Frontplatte "R" and an unset Abmessung, String.Format prints the null as empty text, giving
    ''' "PCDR / ".
    ''' </summary>
    Private Function CreateDiffusorPCDRSerie(Optional p1a As Point = Nothing, Optional p1b As Point = Nothing,
                                             Optional facePlate As String = Nothing, Optional size As String = Nothing,
                                             Optional isGeneric As Boolean = False) As Series

        Dim serieTitle As String = String.Empty

        If isGeneric Then
            serieTitle = String.Format("PCD{0} / {1}", facePlate, size)
        Else
            serieTitle = String.Format("PCD{0} / {1}", Input.Frontplatte, Input.Auslassdaten.Abmessung)
        End If

        Dim pcdrSerie As New Series(serieTitle, ViewType.Line)
        pcdrSerie.ArgumentScaleType = ScaleType.Numerical
        pcdrSerie.ValueScaleType = ScaleType.Numerical
        pcdrSerie.LabelsVisibility = DefaultBoolean.False
        pcdrSerie.ShowInLegend = Me.ShowInLegend

        ' Punkte hinzufügen
        p1a = If(isGeneric, p1a, Calculator.StartPoint1a)
        p1b = If(isGeneric, p1b, Calculator.StartPoint1b)

        pcdrSerie.Points.Add(New SeriesPoint(p1a.X, p1a.Y))
        pcdrSerie.Points.Add(New SeriesPoint(p1b.X, p1b.Y))

        ' Visualisierung
        Dim pcdrLineView As LineSeriesView = pcdrSerie.View
        pcdrLineView.Color = Color.Blue
        pcdrLineView.LineStyle.DashStyle = DashStyle.Solid
        pcdrLineView.LineStyle.Thickness = 1
        pcdrLineView.LineMarkerOptions.Size = 1
        Return pcdrSerie
    End Function

    ''' <summary>
    ''' In the calculator path vmax is overwritten from StrahlgeschwindigkeitMax, so the NaN default
    ''' only shows up if a generic caller omits it. The title uses two decimals, e.g. 1.5 gives
    ''' "v_max ~1.50 m/s".
    ''' </summary>
    Private Function CreateMaxVelocityOfTheJetSerie(Optional p_l As Point = Nothing, Optional p_r As Point = Nothing, Optional vmax As Double = Double.NaN, Optional isGeneric As Boolean = False) As Series

        If Not isGeneric Then
            vmax = Calculator.StrahlgeschwindigkeitMax
        End If

        Dim serieTitle As String = String.Format("v_max ~{0:n2} m/s", vmax)

        Dim maxCircleSerie As New Series(serieTitle, ViewType.Line)
        maxCircleSerie.ArgumentScaleType = ScaleType.Numerical
        maxCircleSerie.ValueScaleType = ScaleType.Numerical
        maxCircleSerie.LabelsVisibility = DefaultBoolean.False
        maxCircleSerie.ShowInLegend = Me.ShowInLegend

        ' Punkte hinzufügen
        p_l = If(isGeneric, p_l, Calculator.SymmetrieAxisPoint1)
        p_r = If(isGeneric, p_r, Calculator.SymmetrieAxisPoint1)

        ' Generic points are drawn exactly as given; the calculator path shifts its base points
        ' instead.
        If isGeneric Then
            maxCircleSerie.Points.Add(New SeriesPoint(p_l.X, p_l.Y))
            maxCircleSerie.Points.Add(New SeriesPoint(p_r.X, p_r.Y))
        Else
            ' Each end is moved 0.2 outward on X and 0.5 up on Y, e.g. a base point at (0, 1)
            ' gives a left end at (-0.2, 1.5).
            maxCircleSerie.Points.Add(New SeriesPoint(p_l.X - 0.2, p_l.Y + 0.5))
            maxCircleSerie.Points.Add(New SeriesPoint(p_r.X + 0.2, p_r.Y + 0.5))
        End If


        ' Visualisierung
        Dim maxCircleLineView As LineSeriesView = maxCircleSerie.View
        maxCircleLineView.Color = Color.Red
        maxCircleLineView.LineStyle.DashStyle = DashStyle.Dash
        maxCircleLineView.LineStyle.Thickness = 1
        maxCircleLineView.LineMarkerOptions.Size = 1
        Return maxCircleSerie
    End Function

    ''' <summary>
    ''' Fixed sample input used when Initialize gets no data. C13, C14 and Abmessung stay at their
    ''' defaults of 0 and Nothing, and Frontplatte keeps its "R" initializer.
    ''' </summary>
    Private Function CreateInputData() As ProConDifAirjetInput

        Dim ad As New Auslassdaten()
        Dim input As New ProConDifAirjetInput() With {
                .DeltaTemperatur = -6,
                .Ausblashoehe = 3,
                .Volumenstrom = 601.2,
                .Wandabstand = 0.8
            }

        ad.Durchlassbreite = 0.5


        ad.C01 = 0
        ad.C02 = 0.0075
        ad.C03 = -0.002
        ad.C04 = -0.0185
        ad.C05 = -0.023
        ad.C06 = 0.1495
        ad.C07 = -15
        ad.C08 = 22
        ad.C09 = 0.5
        ad.C10 = -2.6
        ad.C11 = 0.5
        ad.C12 = 5

        ad.F01 = 1.7
        ad.F02 = 1
        ad.F03 = -0.4286
        ad.F04 = 1.4286

        input.Auslassdaten = ad

        Return input
    End Function

    ''' <summary>
    ''' GDI+ needs the source stream to stay open for as long as an Image read from it is in use, so
    ''' the image is copied into a new Bitmap before both the image and the stream are disposed. The
    ''' caller owns the returned Bitmap.
    ''' </summary>
    Public Function GetChartImage(ByVal format As Imaging.ImageFormat) As Image
        Using imageStream As New MemoryStream()
            Me.chartControl.ExportToImage(imageStream, format)
            ' ExportToImage leaves the stream positioned after the written data, so it is rewound
            ' before the image is read back.
            imageStream.Seek(0, SeekOrigin.Begin)
            Using streamImage As Image = Image.FromStream(imageStream)
                Return New Bitmap(streamImage)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Writes the chart straight to the given path in the caller's format, with no intermediate
    ''' Bitmap.
    ''' </summary>
    Public Sub SaveChartImageToFile(ByVal fileName As String, ByVal format As Imaging.ImageFormat)
        Me.chartControl.ExportToImage(fileName, format)
    End Sub

    Private Function MitWandeinfluss() As Boolean

        Dim a As Double = Input.Wandabstand
        Dim r As Double = Calculator.IsovelenRadius()

        If Math.Abs(r) < 0.00001 Then
            Return False
        End If

        Dim f As Double = a / r
        If (0.3 < f AndAlso f < 1) Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Shared, so no control instance is needed. It copies every coordinate from the product's
    ''' technical properties, each keyed by a fixed Guid, and the texts from the order code. The
    ''' result is meant for InitializeGeneric.
    ''' </summary>
    Public Shared Function GetAirjetDiagramData(genericProduct As IProduct) As AirjetDiagramGenericDataAdapter

        Dim pcdr As String = genericProduct.Ordercode.GetPart("01").GetOption("01").CurrentPresentation

        Dim dd As New AirjetDiagramGenericDataAdapter()

        Dim adr = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.IAirDiffusers_Aerodynamic_DataRepository)
        Dim ad = adr.GetAll().Where(Function(x) x.Type = "PCD" AndAlso x.Variant = pcdr).FirstOrDefault()


        ' No check for a missing id is made, so a product lacking any of these properties fails
        ' with whatever the lookup does on an absent key.
        dd.X_atd_l = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("f1235b9a-f805-44cc-9e37-e5638bba6647")).Value
        dd.X_atd_r = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("26202bd1-be1a-4b70-a377-7638aa36d987")).Value
        dd.Y_atd = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("afb40c4f-9f77-4a3d-b907-0767c92908d2")).Value

        dd.X_gnd_l = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("9aff4381-4dde-471c-9925-ec930b54e29b")).Value
        dd.X_gnd_r = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("d771e813-c3f2-4281-bb1d-1639f1e52c30")).Value

        dd.X_isol_bottom = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("534214e3-c832-4f2c-9d33-7e0a8ece4b2a")).Value
        dd.X_isol_top = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("0a6d0034-4637-42d6-87e8-9f964f65d71c")).Value
        dd.X_isor_bottom = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("e08d55c0-0c08-47bd-b4ea-376ae8282367")).Value
        dd.X_isor_top = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("3c7d3cce-49f0-456f-ac3a-3976ce5e5b2a")).Value

        ' Left and right X values for the five curve points; the matching heights come from the
        ' Y_jet fields below.
        dd.X_jet1_l = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("c5708ca6-b25c-4197-9c43-612fe0e87460")).Value
        dd.X_jet1_r = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("be3a74c3-52ec-4c9c-9c7e-376753ea640e")).Value

        dd.X_jet2_l = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("306308f3-fe34-46cf-b7ff-e74240eb6e4f")).Value
        dd.X_jet2_r = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("ccc799d5-4a87-4f4e-8db5-cf6bd307da02")).Value

        dd.X_jet3_l = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("771c3aac-6f03-4360-a6e0-29cf5aa6b4ae")).Value
        dd.X_jet3_r = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("3dcad07b-3db0-412f-a5bd-4f12718aaf0f")).Value

        dd.X_jet4_l = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("e424a3e5-5a8b-4d2f-8033-e98f8a6b187f")).Value
        dd.X_jet4_r = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("958f0be8-c7e1-4362-a1b5-8426ef4023aa")).Value

        dd.X_jet5_l = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("9aeee1cd-f246-447e-8756-3fe454416aea")).Value
        dd.X_jet5_r = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("81713596-1c4d-4fa9-b859-e01d56eb528f")).Value

        ' One height per curve point, shared by the left and right curves.
        dd.Y_jet1 = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("39176954-ea28-45ed-9954-cf73ded392cc")).Value
        dd.Y_jet2 = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("3c3cf8e3-7e41-43cf-b667-bbfa6a7f8ef6")).Value
        dd.Y_jet3 = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("42e5b2da-c499-4726-beb2-82356ca7f390")).Value
        dd.Y_jet4 = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("ce9e728a-8a2e-4713-b059-a54c71653d68")).Value
        dd.Y_jet5 = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("af5146f4-6604-4255-a92f-8d295b93be51")).Value

        dd.X_sym = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("3c16e0ac-9c2c-4748-8720-7d834b3f03d2")).Value
        dd.Y_sym_top = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("13011b50-c048-4c87-ae7b-924811c8358f")).Value
        dd.Y_sym_bottom = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("9f0498e9-59cd-47f7-a589-d47858ca8625")).Value

        dd.Y_gnd = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("50aab21d-c974-49b8-a10d-9cffd9a7884e")).Value

        ' Ends of the v_max line; both use the single height Y_vmx.
        dd.X_vmx_l = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("ea20237b-86e1-4757-bb76-d7f66d3cc023")).Value
        dd.X_vmx_r = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("719ca5a0-6c66-4088-8801-26275e0a50a1")).Value

        dd.Y_vmx = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("d1fa9238-210a-4469-9b9d-8e57d870609c")).Value

        dd.FrontPlate = genericProduct.Ordercode.GetPart("01").GetOption("01").CurrentPresentation
        ' Unlike the front plate, the size is read from part "02" itself rather than from one of
        ' its options.
        dd.Size = genericProduct.Ordercode.GetPart("02").CurrentPresentation
        ' InitializeGeneric negates this value for the left edge of the X axis.
        dd.WallDistance = genericProduct.TechnicalPropertiesByIdDict(Guid.Parse("ba195867-7ccc-4932-0002-000000000004")).Value

        Return dd

    End Function

End Class

#Region "Eingabeklassen"
''' <summary>
''' Because it is declared in this namespace, Point here resolves to this Double-based structure
''' rather than the imported System.Drawing.Point, so fractional coordinates are kept. Nothing or
''' the default value gives (0, 0).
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
''' Coefficient sets C01 to C14 and F01 to F04, plus Durchlassbreite and Abmessung. These reach
''' AirjetDiagramCalculator through ProConDifAirjetInput.Auslassdaten, and only Abmessung is read
''' directly in this file, in the PCDR title.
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
''' Input for the calculator path; Frontplatte defaults to "R", so the PCDR title shows a front
''' plate even when none is set.
''' </summary>
Public Class ProConDifAirjetInput

    Public Property Frontplatte As String = "R"
    Public Property Ausblashoehe As Double
    Public Property Isovelenradius As Double
    Public Property Volumenstrom As Double
    Public Property Durchlassabstand As Double
    Public Property DeltaTemperatur As Double
    ''' <summary>
    ''' Besides reaching the calculator, this sets the X-axis start in Initialize as its negative.
    ''' </summary>
    Public Property Wandabstand As Double
    Public Property Auslassdaten As Auslassdaten
End Class

#End Region

End Namespace
