' Plots a pressure-drop or permeability characteristic on the DevExpress chart chartDiagram, with
' the operating point and two guide lines that join it to the axes, and can export the chart as an
' image. A public SetData entry point picks which curve series are visible. It evaluates one of
' the shared Polynom functions at the operating flow or velocity, stores that y value in _dP, and
' binds newly built DataTables to the VPoint, LineX, LineY and curve series. It then calls a
' matching DrawAxis routine, which replaces the automatic axis labels with custom ones. Every
' DrawAxis routine except DrawAxis4PolynomC reads _dP to put a label exactly at the operating
' point, so _dP has to be written before that call. Unit system, translations and settings are
' fetched from the service locator on every call rather than cached.
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core
Imports CommonServiceLocator
Imports System.IO
Imports System.Drawing.Imaging
Imports Tools.Interchange
Imports DevExpress.XtraCharts

Public Class PressureDiagram

    ''' <summary>
    ''' Curve points for the visible Polynom or PolynomB series, replaced with a new table on every
    ''' SetData call. In the flowArea and filterArea overloads, a copy scaled by 1.1 feeds PolynomD.
    ''' </summary>
    Private _dtPolynom As DataTable
    ''' <summary>
    ''' Vertical guide line: two rows sharing the operating x, one at y = 0 and one at the curve
    ''' value.
    ''' </summary>
    Private _dtLineX As DataTable
    ''' <summary>
    ''' Horizontal guide line: two rows at the operating y, one at x = 0 and one at the operating x.
    ''' </summary>
    Private _dtLineY As DataTable
    ''' <summary>
    ''' Single-row table holding the operating point for the VPoint series; its columns are written
    ''' by index, 0 for x and 1 for y.
    ''' </summary>
    Private _dtVolumeflow As DataTable
    ''' <summary>
    ''' Operating-point y value of the last SetData call; the DrawAxis routines compare it with the
    ''' grid multiples to decide where the operating-point label replaces a regular one.
    ''' </summary>
    Private _dP As Double

    Public Sub New()

        ' Dieser Aufruf ist erforderlich, um den Designer zu unterstützen.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Plots against percent of nominal flow. The operating point uses PolynomA, which floors the
    ''' raw polynomial, while the curve uses PolynomA4Draw without flooring, so the point can sit up
    ''' to one unit below the curve. A pVolumeFlowNenn of zero gives an infinite or NaN percentage
    ''' in floating point rather than an exception.
    ''' </summary>
    Public Sub SetDataDiagramm(ByVal pVolumeFlowNenn As Double, ByVal pVolumeFlow As Double, ByVal pdPInitial As Integer, ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double)
        Dim Percent_VP As Double
        Dim dr As DataRow

        ' Example: nominal 1000 and current 650 give 65, so the point and both guide lines sit at
        ' x = 65.
        Percent_VP = (pVolumeFlow / pVolumeFlowNenn) * 100.0R
        ' Polynom is set visible first, so the next line always hides PolynomB; PolynomD and the
        ' Polynom legend entry are switched off for this single curve.
        chartDiagram.Series("Polynom").Visible = True
        chartDiagram.Series("PolynomB").Visible = Not chartDiagram.Series("Polynom").Visible
        chartDiagram.Series("PolynomD").Visible = False
        chartDiagram.Series("Polynom").ShowInLegend = False
        ' Volumeflow
        _dtVolumeflow = BuildVolumeflowDatatableSchema()
        dr = _dtVolumeflow.NewRow()
        dr.Item(0) = Percent_VP
        dr.Item(1) = PolynomA(Percent_VP, KoeffA, KoeffB, KoeffC)
        'Here we save the Pressuredrop for using later in the DrawAxis4PolynomA
        _dP = CDbl(dr.Item(1))
        _dtVolumeflow.Rows.Add(dr)
        ' The series reads rows through the DefaultView of this table; a later call binds a new
        ' table instead of editing this one.
        chartDiagram.Series("VPoint").DataSource = _dtVolumeflow.DefaultView
        ' LineX
        _dtLineX = BuildLineXDatatableSchema()
        ' In the example above this line runs from (65, 0) up to (65, curve value).
        dr = _dtLineX.NewRow
        dr.Item("x") = Percent_VP
        dr.Item("y") = 0
        _dtLineX.Rows.Add(dr)
        dr = _dtLineX.NewRow
        dr.Item("x") = Percent_VP
        dr.Item("y") = PolynomA(Percent_VP, KoeffA, KoeffB, KoeffC)
        _dtLineX.Rows.Add(dr)
        chartDiagram.Series("LineX").DataSource = _dtLineX.DefaultView
        ' LineY
        _dtLineY = BuildLineYDatatableSchema()
        ' Runs from the y axis at (0, value) to the operating point, so both guide lines meet at
        ' the VPoint marker.
        dr = _dtLineY.NewRow
        dr.Item("x") = 0
        dr.Item("y") = PolynomA(Percent_VP, KoeffA, KoeffB, KoeffC)
        _dtLineY.Rows.Add(dr)
        dr = _dtLineY.NewRow
        dr.Item("x") = Percent_VP
        dr.Item("y") = PolynomA(Percent_VP, KoeffA, KoeffB, KoeffC)
        _dtLineY.Rows.Add(dr)
        chartDiagram.Series("LineY").DataSource = _dtLineY.DefaultView

        ' Fill Polynom-Table.
        _dtPolynom = BuildPolynomADatatableSchema()
        dr = _dtPolynom.NewRow()
        dr.Item("x") = 30
        dr.Item("y") = 0
        _dtPolynom.Clear()
        ' Samples x = 0, 10, …, 100, giving 11 rows of whole-number percents for the Integer x
        ' column. Example with KoeffA 0.01, KoeffB 0.5, KoeffC 3: x = 50 gives 25 + 25 + 3 = 53
        ' before clsUnits.Value.
        For i As Integer = 0 To 100 Step 10
            dr = _dtPolynom.NewRow()
            dr.Item("x") = i
            dr.Item("y") = PolynomA4Draw(i, KoeffA, KoeffB, KoeffC)
            _dtPolynom.Rows.Add(dr)
        Next

        chartDiagram.Series("Polynom").DataSource = _dtPolynom.DefaultView
        ' Runs last because its y labels depend on the _dP value stored above.
        DrawAxis4PolynomA(pVolumeFlowNenn, pVolumeFlow, pdPInitial)

    End Sub

    ''' <summary>
    ''' Plots against absolute volume flow. percentVolumeFlow is a plain ratio (0.7 for 350 of 500),
    ''' and the polynomial result is multiplied by nominalPressureDrop. Example with A = 1, B = 0, C
    ''' = 0 and nominalPressureDrop 200: 0.49 × 200 = 98 at the operating point.
    ''' </summary>
    Public Sub SetDataDiagrammGeneric(ByVal volumeFlow As Double, ByVal nominalVolumeFlow As Double, ByVal nominalPressureDrop As Integer, ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double)
        Dim dr As DataRow
        Dim percentVolumeFlow As Double

        percentVolumeFlow = (volumeFlow / nominalVolumeFlow)
        chartDiagram.Series("Polynom").Visible = True
        chartDiagram.Series("PolynomB").Visible = Not chartDiagram.Series("Polynom").Visible
        chartDiagram.Series("PolynomD").Visible = False
        chartDiagram.Series("Polynom").ShowInLegend = False
        ' Volumeflow
        _dtVolumeflow = BuildVolumeflowDatatableSchema()
        dr = _dtVolumeflow.NewRow()
        ' x here is the absolute flow, not a percentage, so the point, the guide lines and the
        ' curve share the flow scale.
        dr.Item(0) = volumeFlow
        dr.Item(1) = PolynomAGeneric(percentVolumeFlow, nominalPressureDrop, KoeffA, KoeffB, KoeffC)
        'Here we save the Pressuredrop for using later in the DrawAxis4PolynomAGeneric
        _dP = CDbl(dr.Item(1))
        _dtVolumeflow.Rows.Add(dr)
        chartDiagram.Series("VPoint").DataSource = _dtVolumeflow.DefaultView
        ' LineX
        _dtLineX = BuildLineXDatatableSchema()
        dr = _dtLineX.NewRow
        dr.Item("x") = volumeFlow
        dr.Item("y") = 0
        _dtLineX.Rows.Add(dr)
        dr = _dtLineX.NewRow
        dr.Item("x") = volumeFlow
        dr.Item("y") = PolynomAGeneric(percentVolumeFlow, nominalPressureDrop, KoeffA, KoeffB, KoeffC)
        _dtLineX.Rows.Add(dr)
        chartDiagram.Series("LineX").DataSource = _dtLineX.DefaultView
        ' LineY
        _dtLineY = BuildLineYDatatableSchema()
        dr = _dtLineY.NewRow
        dr.Item("x") = 0
        dr.Item("y") = PolynomAGeneric(percentVolumeFlow, nominalPressureDrop, KoeffA, KoeffB, KoeffC)
        _dtLineY.Rows.Add(dr)
        dr = _dtLineY.NewRow
        dr.Item("x") = volumeFlow
        dr.Item("y") = PolynomAGeneric(percentVolumeFlow, nominalPressureDrop, KoeffA, KoeffB, KoeffC)
        _dtLineY.Rows.Add(dr)
        chartDiagram.Series("LineY").DataSource = _dtLineY.DefaultView

        ' Fill Polynom-Table.
        _dtPolynom = BuildPolynomADatatableSchema()
        _dtPolynom.Clear()
        ' Samples the curve every 100 flow units from 0 up to the operating flow, so the curve
        ' ends at the operating point instead of covering the nominal range; a flow under 100
        ' yields just the row at 0.
        For flow As Double = 0 To volumeFlow Step 100
            dr = _dtPolynom.NewRow()
            dr.Item("x") = flow
            dr.Item("y") = PolynomAGeneric4Draw(flow / nominalVolumeFlow, nominalPressureDrop, KoeffA, KoeffB, KoeffC)
            _dtPolynom.Rows.Add(dr)
        Next
        'Add the current volumeFlow value to the polynom data if the volumeFlow value is not a multiple of 100
        If Not volumeFlow Mod 100 = 0 Then
            dr = _dtPolynom.NewRow()
            dr.Item("x") = volumeFlow
            dr.Item("y") = PolynomAGeneric4Draw(volumeFlow / nominalVolumeFlow, nominalPressureDrop, KoeffA, KoeffB, KoeffC)
            _dtPolynom.Rows.Add(dr)
        End If

        chartDiagram.Series("Polynom").DataSource = _dtPolynom.DefaultView
        ' The operating flow goes into the parameter the axis routine calls pVolumeFlowNenn, so
        ' the x range runs from 0 to volumeFlow + 100 and the five label steps divide volumeFlow.
        DrawAxis4PolynomAGeneric(volumeFlow, nominalVolumeFlow, nominalPressureDrop)

    End Sub

    ''' <summary>
    ''' Plots the flowArea-based pressure curve on a percent scale where the operating flow is fixed
    ''' at 100 %. PolynomD draws a second series 10 % above the typical one, and both get translated
    ''' legend texts.
    ''' </summary>
    Public Sub SetDataDiagramm(ByVal pVolumeFlowNenn As Double, ByVal pVolumeFlow As Double, ByVal pdPInitial As Integer, ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double, ByVal flowArea As Double)
        Dim dr As DataRow
        Dim itf As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Reads the visibility of Polynom before the With block sets it, so PolynomB takes the
        ' opposite of whatever the previous call left on Polynom.
        chartDiagram.Series("PolynomB").Visible = Not chartDiagram.Series("Polynom").Visible
        With chartDiagram.Series("Polynom")
            .Visible = True
            .LegendText = itf.Translate("Typical differential pressure")
            .ShowInLegend = True
        End With
        With chartDiagram.Series("PolynomD")
            .Visible = True
            .LegendText = itf.Translate("Maximum differential pressure")
            .ShowInLegend = True
        End With
        '
        ' Volumeflow
        _dtVolumeflow = BuildVolumeflowDatatableSchema()
        dr = _dtVolumeflow.NewRow()
        ' x = 100 because the operating flow is the 100 % reference of this scale; y is the
        ' pressure at that flow.
        dr.Item(0) = 100.0R
        dr.Item(1) = PolynomD(pVolumeFlow, flowArea, KoeffA, KoeffB, KoeffC)
        'Here we save the Pressuredrop for using later in the DrawAxis4PolynomD
        _dP = CDbl(dr.Item(1))
        _dtVolumeflow.Rows.Add(dr)
        chartDiagram.Series("VPoint").DataSource = _dtVolumeflow.DefaultView
        ' LineX
        _dtLineX = BuildLineXDatatableSchema()
        dr = _dtLineX.NewRow
        dr.Item("x") = 100.0R
        dr.Item("y") = 0
        _dtLineX.Rows.Add(dr)
        dr = _dtLineX.NewRow
        dr.Item("x") = 100.0R
        dr.Item("y") = PolynomD(pVolumeFlow, flowArea, KoeffA, KoeffB, KoeffC)
        _dtLineX.Rows.Add(dr)
        chartDiagram.Series("LineX").DataSource = _dtLineX.DefaultView
        ' LineY
        _dtLineY = BuildLineYDatatableSchema()
        dr = _dtLineY.NewRow
        dr.Item("x") = 0
        dr.Item("y") = PolynomD(pVolumeFlow, flowArea, KoeffA, KoeffB, KoeffC)
        _dtLineY.Rows.Add(dr)
        dr = _dtLineY.NewRow
        dr.Item("x") = 100.0R
        dr.Item("y") = PolynomD(pVolumeFlow, flowArea, KoeffA, KoeffB, KoeffC)
        _dtLineY.Rows.Add(dr)
        chartDiagram.Series("LineY").DataSource = _dtLineY.DefaultView
        '
        '  P R E S S U R E
        '
        ' Fill Polynom-Table.
        _dtPolynom = BuildPolynomADatatableSchema()
        dr = _dtPolynom.NewRow()
        dr.Item("x") = 30
        dr.Item("y") = 0
        _dtPolynom.Clear()
        ' Samples 50 % to 120 % in steps of 10, 8 rows, each at pVolumeFlow scaled by i / 100.
        ' Example: pVolumeFlow 2000 with i = 50 evaluates PolynomD at 1000.
        For i As Integer = 50 To 120 Step 10
            dr = _dtPolynom.NewRow()
            dr.Item("x") = i
            dr.Item("y") = PolynomD(pVolumeFlow * i / 100.0R, flowArea, KoeffA, KoeffB, KoeffC)
            _dtPolynom.Rows.Add(dr)
        Next
        chartDiagram.Series("Polynom").DataSource = _dtPolynom.DefaultView

        ' Copy gives a separate table, so scaling it leaves the Polynom series unchanged; a y of
        ' 80 becomes 88 in the PolynomD series.
        Dim tbl = _dtPolynom.Copy
        For Each r As DataRow In tbl.Rows
            r.Item(1) = CType(r.Item(1), Double) * 1.1
        Next
        chartDiagram.Series("PolynomD").DataSource = tbl.DefaultView

        ' Passes the pressure at 120 % flow, the right end of the sampled curve; DrawAxis4PolynomD
        ' multiplies it by 1.1 so the PolynomD series fits too.
        DrawAxis4PolynomD(pVolumeFlow, PolynomD(pVolumeFlow * 1.2, flowArea, KoeffA, KoeffB, KoeffC))

    End Sub


    ''' <summary>
    ''' The pressure is linear in velocity with gradient pdPInitial / pVelocityNominal, so the
    ''' nominal velocity maps to pdPInitial before clsUnits.Value. Example: pdPInitial 100 and
    ''' nominal 0.5 give a gradient of 200, so a velocity of 0.3 gives 60. A zero nominal velocity
    ''' makes the gradient infinite.
    ''' </summary>
    Public Sub SetDataDiagramm(ByVal pVelocity As Double, ByVal pVelocityNominal As Double, ByVal pdPInitial As Integer)
        Dim dr As DataRow
        ' PolynomB is shown and Polynom hidden, the reverse of the other overloads, because this
        ' straight line is bound to PolynomB.
        chartDiagram.Series("PolynomB").Visible = True
        chartDiagram.Series("Polynom").Visible = Not chartDiagram.Series("PolynomB").Visible
        chartDiagram.Series("PolynomD").Visible = False
        chartDiagram.Series("Polynom").ShowInLegend = False
        Dim gradient As Double = (pdPInitial / pVelocityNominal)
        ' Volumeflow
        _dtVolumeflow = BuildVolumeflowDatatableSchema()
        dr = _dtVolumeflow.NewRow()
        dr.Item(0) = pVelocity
        dr.Item(1) = PolynomB(pVelocity, gradient)
        'Here we save the Pressuredrop for using later in the DrawAxis4PolynomB
        _dP = CDbl(dr.Item(1))
        _dtVolumeflow.Rows.Add(dr)
        chartDiagram.Series("VPoint").DataSource = _dtVolumeflow.DefaultView
        ' LineX
        _dtLineX = BuildLineXDatatableSchema()
        dr = _dtLineX.NewRow
        dr.Item("x") = pVelocity
        dr.Item("y") = 0
        _dtLineX.Rows.Add(dr)
        dr = _dtLineX.NewRow
        dr.Item("x") = pVelocity
        dr.Item("y") = PolynomB(pVelocity, gradient)
        _dtLineX.Rows.Add(dr)
        chartDiagram.Series("LineX").DataSource = _dtLineX.DefaultView
        ' LineY
        _dtLineY = BuildLineYDatatableSchema()
        dr = _dtLineY.NewRow
        dr.Item("x") = 0
        dr.Item("y") = PolynomB(pVelocity, gradient)
        _dtLineY.Rows.Add(dr)
        dr = _dtLineY.NewRow
        dr.Item("x") = pVelocity
        dr.Item("y") = PolynomB(pVelocity, gradient)
        _dtLineY.Rows.Add(dr)
        chartDiagram.Series("LineY").DataSource = _dtLineY.DefaultView
        ' Fill Polynom-Table.
        _dtPolynom = BuildPolynomBDatatableSchema()
        dr = _dtPolynom.NewRow()
        dr.Item("x") = 0
        dr.Item("y") = 0
        _dtPolynom.Rows.Add(dr)
        dr = _dtPolynom.NewRow()
        dr.Item("x") = pVelocityNominal
        dr.Item("y") = PolynomB(pVelocityNominal, gradient)
        _dtPolynom.Rows.Add(dr)
        chartDiagram.Series("PolynomB").DataSource = _dtPolynom.DefaultView
        ' pdPInitial rather than _dP sets the y range here; _dP is still read there to place the
        ' operating label.
        DrawAxis4PolynomB(pVelocity, pdPInitial)

    End Sub

    ''' <summary>
    ''' Same 50–120 % sampling and 1.1 upper series as the flowArea pressure overload, but the
    ''' values come from PolynomC, which has fixed coefficients and bypasses clsUnits. _dP is
    ''' written here, but DrawAxis4PolynomC places no label from it.
    ''' </summary>
    Public Sub SetDataDiagramm(ByVal pVolumeFlowNenn As Double, ByVal pVolumeFlow As Double, ByVal filterArea As Double)
        Dim dr As DataRow
        Dim itf As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        chartDiagram.Series("PolynomB").Visible = Not chartDiagram.Series("Polynom").Visible
        With chartDiagram.Series("Polynom")
            .Visible = True
            .LegendText = itf.Translate("Typical degree of permeability")
            .ShowInLegend = True
        End With
        With chartDiagram.Series("PolynomD")
            .Visible = True
            .LegendText = itf.Translate("Maximum degree of permeability")
            .ShowInLegend = True
        End With

        ' Volumeflow
        _dtVolumeflow = BuildVolumeflowDatatableSchema()
        dr = _dtVolumeflow.NewRow()
        dr.Item(0) = 100.0R
        ' The operating point is PolynomC at the full operating flow, placed at 100 %.
        dr.Item(1) = PolynomC(pVolumeFlow, filterArea)
        _dP = CDbl(dr.Item(1))
        _dtVolumeflow.Rows.Add(dr)
        chartDiagram.Series("VPoint").DataSource = _dtVolumeflow.DefaultView
        ' LineX
        _dtLineX = BuildLineXDatatableSchema()
        dr = _dtLineX.NewRow
        dr.Item("x") = 100.0R
        dr.Item("y") = 0
        _dtLineX.Rows.Add(dr)
        dr = _dtLineX.NewRow
        dr.Item("x") = 100.0R
        dr.Item("y") = PolynomC(pVolumeFlow, filterArea)
        _dtLineX.Rows.Add(dr)
        chartDiagram.Series("LineX").DataSource = _dtLineX.DefaultView
        ' LineY
        _dtLineY = BuildLineYDatatableSchema()
        dr = _dtLineY.NewRow
        dr.Item("x") = 0
        dr.Item("y") = PolynomC(pVolumeFlow, filterArea)
        _dtLineY.Rows.Add(dr)
        dr = _dtLineY.NewRow
        dr.Item("x") = 100.0R
        dr.Item("y") = PolynomC(pVolumeFlow, filterArea)
        _dtLineY.Rows.Add(dr)
        chartDiagram.Series("LineY").DataSource = _dtLineY.DefaultView

        '  P R E S S U R E
        '
        ' Fill Polynom-Table.
        _dtPolynom = BuildPolynomADatatableSchema()
        dr = _dtPolynom.NewRow()
        dr.Item("x") = 30
        dr.Item("y") = 0
        _dtPolynom.Clear()
        For i As Integer = 50 To 120 Step 10
            dr = _dtPolynom.NewRow()
            dr.Item("x") = i
            dr.Item("y") = PolynomC(pVolumeFlow * i / 100.0R, filterArea)
            _dtPolynom.Rows.Add(dr)
        Next
        chartDiagram.Series("Polynom").DataSource = _dtPolynom.DefaultView

        ' The same 1.1 scaling on an independent copy gives the maximum series above the typical
        ' one.
        Dim tbl = _dtPolynom.Copy
        For Each r As DataRow In tbl.Rows
            r.Item(1) = CType(r.Item(1), Double) * 1.1
        Next
        chartDiagram.Series("PolynomD").DataSource = tbl.DefaultView

        ' The first argument is the permeability at 120 % flow, which DrawAxis4PolynomC uses for
        ' the top of its logarithmic y axis.
        DrawAxis4PolynomC(PolynomC(pVolumeFlow * 1.2, filterArea), pVolumeFlow)
    End Sub

    ''' <summary>
    ''' Renders a 480 × 360 clone of the chart, so the visible control keeps its size. Any exception
    ''' is caught and discarded; Nothing is then returned, and the caller has to check for it.
    ''' </summary>
    Public Function GetChartImage(ByVal format As ImageFormat) As Image
        Dim chartImage As Image = Nothing
        Try
            ' The clone is disposed by Using once the image bytes have been copied out.
            Using cloneChart = CType(chartDiagram.Clone(), ChartControl)
                cloneChart.Name = "Clone"
                cloneChart.Size = New System.Drawing.Size(480, 360)
                cloneChart.Refresh()
                Using memStream = New MemoryStream
                    cloneChart.ExportToImage(memStream, format)
                    memStream.Seek(0, SeekOrigin.Begin)
                    ' The image is built on a fresh MemoryStream that is not disposed, because
                    ' Image.FromStream needs its source stream to stay open while the image is in
                    ' use; the outer stream is disposed right after.
                    chartImage = Image.FromStream(New MemoryStream(memStream.ToArray()))
                End Using
            End Using
        Catch ex As Exception
        End Try
        Return chartImage
    End Function


    ''' <summary>
    ''' Quadratic in percent of nominal flow, floored to a whole number, then passed to
    ''' clsUnits.Value with eUnit.Pressure, using the unit-system shortcut read from settings on
    ''' each call. Example A = 0.01, B = 0.5, C = 3 at 55 %: 30.25 + 27.5 + 3 = 60.75, floored to
    ''' 60.
    ''' </summary>
    Private Shared Function PolynomA(ByVal pVPProzent As Double, ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double) As Double
        ' Formel: y = 0,07576 x² + 0,5944 x + 3,5728			    -> Daempfer mit Filterelement
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim nbiVariable As Double
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        nbiVariable = KoeffA * pVPProzent ^ 2 + KoeffB * pVPProzent + KoeffC

        Return clsUnits.Value(Math.Floor(nbiVariable), clsUnits.eUnit.Pressure)
    End Function

    ''' <summary>
    ''' The same quadratic on a ratio instead of a percent, scaled by initPressureDrop and floored.
    ''' Example: ratio 0.5, A = 1, B = 1, C = 0, initPressureDrop 150 gives (0.25 + 0.5) × 150 =
    ''' 112.5, floored to 112.
    ''' </summary>
    Private Shared Function PolynomAGeneric(ByVal pVPProzent As Double, ByVal initPressureDrop As Integer, ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double) As Double
        ' Formel: y = 0,07576 x² + 0,5944 x + 3,5728			    -> Daempfer mit Filterelement
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim nbiVariable As Double
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        nbiVariable = (KoeffA * pVPProzent ^ 2 + KoeffB * pVPProzent + KoeffC) * initPressureDrop


        Return clsUnits.Value(Math.Floor(nbiVariable), clsUnits.eUnit.Pressure)
    End Function

    ''' <summary>
    ''' Unfloored twin of PolynomAGeneric used for the curve samples, so curve points keep fractions
    ''' that the operating point drops.
    ''' </summary>
    Private Shared Function PolynomAGeneric4Draw(ByVal pVPProzent As Double, ByVal initPressureDrop As Integer, ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double) As Double
        ' Formel: y = 0,07576 x² + 0,5944 x + 3,5728			    -> Daempfer mit Filterelement
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim nbiVariable As Double
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        nbiVariable = (KoeffA * pVPProzent ^ 2 + KoeffB * pVPProzent + KoeffC) * initPressureDrop


        Return clsUnits.Value(nbiVariable, clsUnits.eUnit.Pressure)
    End Function

    ''' <summary>
    ''' Unfloored twin of PolynomA for the curve samples; the example value 60.75 stays 60.75 here.
    ''' </summary>
    Private Shared Function PolynomA4Draw(ByVal pVPProzent As Double, ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double) As Double
        ' Formel: y = 0,07576 x² + 0,5944 x + 3,5728			    -> Daempfer mit Filterelement
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim nbiVariable As Double
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        nbiVariable = KoeffA * pVPProzent ^ 2 + KoeffB * pVPProzent + KoeffC

        Return clsUnits.Value(nbiVariable, clsUnits.eUnit.Pressure)
    End Function
    ''' <summary>
    ''' Gradient times velocity, passed to clsUnits.Value with eUnit.Pressure.
    ''' </summary>
    Private Shared Function PolynomB(ByVal pVelocity As Double, ByVal pGradient As Double) As Double
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim nbiVariable As Double
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        nbiVariable = pGradient * pVelocity
        Return clsUnits.Value(nbiVariable, clsUnits.eUnit.Pressure)
    End Function

    ''' <summary>
    ''' Flow per filterArea, divided by 10, enters a quadratic with fixed coefficients, and the
    ''' result is returned as is, without clsUnits. Example: 1000 over 10 gives 10, so 0.22 − 0.031
    ''' + 0.0024 = 0.1914. A zero filterArea gives an infinite input.
    ''' </summary>
    Private Shared Function PolynomC(ByVal volumeFlow As Double, ByVal filterArea As Double) As Double
        'y=0.0022x²-0.0031x+0.0024
        Dim nbiVariable As Double = volumeFlow / filterArea / 10.0R
        Return 0.0022 * (nbiVariable ^ 2) - 0.0031 * (nbiVariable) + 0.0024
    End Function

    ''' <summary>
    ''' Flow per filterArea, divided by 1000, enters the caller's quadratic, then clsUnits.Value for
    ''' pressure. Example: 20000 over 2 gives 10, so with A = 0.03, B = 0.2, C = 1.5 the raw value
    ''' is 3 + 2 + 1.5 = 6.5.
    ''' </summary>
    Private Shared Function PolynomD(ByVal volumeFlow As Double, ByVal filterArea As Double, ByVal Koeff_A As Double, ByVal Koeff_B As Double, ByVal Koeff_C As Double) As Double
        ' Formel: y = 0,0323 x² + 0,1736 x + 1,6723						            -> Filterelement
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim nbiVariable As Double
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        nbiVariable = volumeFlow / filterArea / 1000.0R
        Return clsUnits.Value(Koeff_A * (nbiVariable ^ 2) + Koeff_B * (nbiVariable) + Koeff_C, clsUnits.eUnit.Pressure)
    End Function

    ''' <summary>
    ''' Curve table with an Integer x column and a Double y column, used for the Polynom series in
    ''' every overload except the velocity one. Column order x, y matters where rows are addressed
    ''' by index, as in the 1.1 scaling loops.
    ''' </summary>
    Private Shared Function BuildPolynomADatatableSchema() As DataTable
        Dim dtPolynomA = New DataTable("Polynom")
        Dim col = New DataColumn("x", GetType(Integer))
        dtPolynomA.Columns.Add(col)
        col.Dispose()
        col = New DataColumn("y", GetType(Double))
        dtPolynomA.Columns.Add(col)
        col.Dispose()
        Return dtPolynomA
    End Function

    ''' <summary>
    ''' Two Double columns, x then y; the LineY, VPoint and PolynomB schemas have the same shape and
    ''' differ only in table name.
    ''' </summary>
    Private Shared Function BuildLineXDatatableSchema() As DataTable
        Dim dtPointX = New DataTable("LineX")
        Dim col = New DataColumn("x", GetType(Double))
        dtPointX.Columns.Add(col)
        col.Dispose()
        col = New DataColumn("y", GetType(Double))
        dtPointX.Columns.Add(col)
        col.Dispose()
        Return dtPointX
    End Function

    Private Shared Function BuildLineYDatatableSchema() As DataTable
        Dim dtPointY = New DataTable("LineY")
        Dim col = New DataColumn("x", GetType(Double))
        dtPointY.Columns.Add(col)
        col.Dispose()
        col = New DataColumn("y", GetType(Double))
        dtPointY.Columns.Add(col)
        col.Dispose()
        Return dtPointY
    End Function

    ''' <summary>
    ''' Column 0 is x and column 1 is y; the SetData methods write this table by index, so the order
    ''' must stay.
    ''' </summary>
    Private Shared Function BuildVolumeflowDatatableSchema() As DataTable
        Dim datatable As New DataTable("VPoint")
        Dim col = New DataColumn("x", GetType(Double))
        datatable.Columns.Add(col)
        col.Dispose()
        col = New DataColumn("y", GetType(Double))
        datatable.Columns.Add(col)
        col.Dispose()
        Return datatable
    End Function

    Private Shared Function BuildPolynomBDatatableSchema() As DataTable
        Dim dtPolynomB = New DataTable("PolynomB")
        Dim col = New DataColumn("x", GetType(Double))
        dtPolynomB.Columns.Add(col)
        col.Dispose()
        col = New DataColumn("y", GetType(Double))
        dtPolynomB.Columns.Add(col)
        col.Dispose()
        Return dtPolynomB
    End Function

    ''' <summary>
    ''' Axis setup for SetDataDiagrammGeneric. The x axis spans 0 to pVolumeFlowNenn + 100, with six
    ''' labels at fifths of pVolumeFlowNenn, each text starting with a line break. Under "DE_m3ph"
    ''' the label text shows the step divided by 3.6, while the label position stays at the
    ''' undivided step. The y top is _dP + 10.
    ''' </summary>
    Private Sub DrawAxis4PolynomAGeneric(ByVal pVolumeFlowNenn As Double, ByVal pVolumeFlow As Double, ByVal pdPInitial As Integer)
        Dim customLabel As CustomAxisLabel
        Dim itf As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim diagram As XYDiagram

        diagram = CType(Me.chartDiagram.Diagram, XYDiagram)
        diagram.AxisY.Title.Text = itf.Translate("Initial differential pressure") & " [" & clsUnits.Unit(clsUnits.eUnit.Pressure) & "]"
        diagram.AxisX.Title.Text = itf.Translate("Volumeflow") & " [" & clsUnits.Unit(clsUnits.eUnit.volumeFlow) & "]"
        diagram.AxisX.WholeRange.SetMinMaxValues(0, pVolumeFlowNenn + 100)
        diagram.AxisX.CustomLabels.Clear()

        Dim iSteps = 5
        Dim dSteps = pVolumeFlowNenn / iSteps
        For i As Integer = 0 To iSteps
            customLabel = New CustomAxisLabel()
            Dim dblSteps As Double
            If clsUnits.Location = "DE_m3ph" Then
                dblSteps = dSteps / 3.6
            Else
                dblSteps = dSteps
            End If
            customLabel.Name = vbNewLine + clsUnits.DisplayValue(dblSteps * i, clsUnits.eUnit.volumeFlow)
            diagram.AxisX.CustomLabels.Add(customLabel)
            ' Indexing by i works because the collection was cleared above and one label is added
            ' per iteration.
            diagram.AxisX.CustomLabels(i).AxisValue = dSteps * i
        Next i

        'Initialisierung muss erfolgen, da die Diagrammwerte sich sonst summieren
        diagram.AxisY.CustomLabels.Clear()
        diagram.AxisY.Tickmarks.MinorVisible = False

        ' For locations other than "DE_lps", "DE_m3ph" and "US", the y labels stay cleared and
        ' none are added.
        Select Case clsUnits.Location
            Case "DE_lps", "DE_m3ph"
                diagram.AxisY.WholeRange.MaxValue = _dP + 10
                diagram.AxisY.NumericScaleOptions.GridSpacing = 10
                If pdPInitial > 150 Then
                    diagram.AxisY.NumericScaleOptions.GridSpacing = 20
                End If
                ' Assigning the Double quotient to an Integer rounds to nearest with ties to even:
                ' 155 / 20 = 7.75 gives 8, and 25 / 10 = 2.5 gives 2.
                Dim Anz As Integer = pdPInitial / diagram.AxisY.NumericScaleOptions.GridSpacing
                For i As Integer = 0 To Anz
                    customLabel = New CustomAxisLabel()
                    ' In the grid interval strictly containing _dP, that multiple is replaced by a
                    ' label at _dP, and i += 1 skips the next multiple. Example with grid 10 and
                    ' _dP 47: labels 0, 10, 20, 30, 47, 60. A _dP exactly on a multiple matches no
                    ' interval and keeps the plain label.
                    If (i * diagram.AxisY.NumericScaleOptions.GridSpacing < _dP And (i + 1) * diagram.AxisY.NumericScaleOptions.GridSpacing > _dP) Then
                        customLabel.Name = clsUnits.DisplayValue(_dP, clsUnits.eUnit.Pressure, clsUnits.eLimit.eStandard)
                        customLabel.AxisValue = _dP
                        i += 1
                    Else
                        customLabel.Name = (i * diagram.AxisY.NumericScaleOptions.GridSpacing).ToString
                        customLabel.AxisValue = i * diagram.AxisY.NumericScaleOptions.GridSpacing
                    End If
                    diagram.AxisY.CustomLabels.Add(customLabel)
                Next i

            Case "US"
                diagram.AxisY.WholeRange.MaxValue = clsUnits.Value(pdPInitial, clsUnits.eUnit.Pressure) + 0.1
                diagram.AxisY.NumericScaleOptions.GridSpacing = 0.1
                Dim Steps = clsUnits.Value(pdPInitial, clsUnits.eUnit.Pressure) + 0.1
                ' The same replacement on a 0.1 grid with two-decimal text. Example _dP 0.34:
                ' labels 0.00, 0.10, 0.20, 0.34, 0.50.
                For d As Double = 0 To Steps Step diagram.AxisY.NumericScaleOptions.GridSpacing
                    customLabel = New CustomAxisLabel()
                    If d < _dP And d + diagram.AxisY.NumericScaleOptions.GridSpacing > _dP Then
                        customLabel.Name = _dP.ToString("0.00")
                        customLabel.AxisValue = _dP
                        d += diagram.AxisY.NumericScaleOptions.GridSpacing
                    Else
                        customLabel.Name = d.ToString("0.00")
                        customLabel.AxisValue = d
                    End If
                    diagram.AxisY.CustomLabels.Add(customLabel)
                Next d

        End Select
    End Sub

    ''' <summary>
    ''' Axis setup for the percent overload. x runs from 0 to 110 % with labels at 0, 20, …, 100 %,
    ''' whose text is the matching absolute flow; a nominal flow of 1000 gives 0, 200, …, 1000. The
    ''' y top is pdPInitial + 10 instead of _dP.
    ''' </summary>
    Private Sub DrawAxis4PolynomA(ByVal pVolumeFlowNenn As Double, ByVal pVolumeFlow As Double, ByVal pdPInitial As Integer)
        Dim customLabel As CustomAxisLabel
        Dim itf As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim iSteps As Integer
        Dim Diagram As XYDiagram
        Dim booAdded4VP As Boolean = True

        Diagram = CType(Me.chartDiagram.Diagram, XYDiagram)
        Diagram.AxisY.Title.Text = itf.Translate("Initial differential pressure") & " [" & clsUnits.Unit(clsUnits.eUnit.Pressure) & "]"
        Diagram.AxisX.Title.Text = itf.Translate("Volumeflow") & " [" & clsUnits.Unit(clsUnits.eUnit.volumeFlow) & "]"
        Diagram.AxisX.WholeRange.SetMinMaxValues(0, 110)
        Diagram.AxisX.CustomLabels.Clear()

        iSteps = 5
        For i As Integer = 0 To iSteps
            customLabel = New CustomAxisLabel()
            customLabel.Name = clsUnits.DisplayValue(pVolumeFlowNenn * i * 20 / 100, clsUnits.eUnit.volumeFlow)
            Diagram.AxisX.CustomLabels.Add(customLabel)
            Diagram.AxisX.CustomLabels(i).AxisValue = i * 20
            ' Exact Double comparison: 60 % suppresses the extra label, while 65 % or 62.5 % adds
            ' it.
            If i * 20 = (pVolumeFlow / pVolumeFlowNenn) * 100 Then booAdded4VP = False
        Next i
        If booAdded4VP Then
            iSteps += 1
            customLabel = New CustomAxisLabel()
            customLabel.Name = vbNewLine + clsUnits.DisplayValue(pVolumeFlow, clsUnits.eUnit.volumeFlow)
            Diagram.AxisX.CustomLabels.Add(customLabel)
            ' Index 6 follows the six labels added above. CInt rounds the position, so 62.5 %
            ' lands at 62 (ties to even), while the text shows the exact flow after a line break.
            Diagram.AxisX.CustomLabels(iSteps).AxisValue = CInt((pVolumeFlow / pVolumeFlowNenn) * 100)
        End If

        'Initialisierung muss erfolgen, da die Diagrammwerte sich sonst summieren
        Diagram.AxisY.CustomLabels.Clear()
        Diagram.AxisY.Tickmarks.MinorVisible = False

        Select Case clsUnits.Location
            Case "DE_lps", "DE_m3ph"
                Diagram.AxisY.WholeRange.MaxValue = pdPInitial + 10
                Diagram.AxisY.NumericScaleOptions.GridSpacing = 10
                If pdPInitial > 150 Then
                    Diagram.AxisY.NumericScaleOptions.GridSpacing = 20
                End If
                ' The same tie-to-even rounding and _dP replacement as in
                ' DrawAxis4PolynomAGeneric, up to pdPInitial.
                Dim Anz As Integer = pdPInitial / Diagram.AxisY.NumericScaleOptions.GridSpacing
                For i As Integer = 0 To Anz
                    customLabel = New CustomAxisLabel()
                    If (i * Diagram.AxisY.NumericScaleOptions.GridSpacing < _dP And (i + 1) * Diagram.AxisY.NumericScaleOptions.GridSpacing > _dP) Then
                        customLabel.Name = clsUnits.DisplayValue(_dP, clsUnits.eUnit.Pressure, clsUnits.eLimit.eStandard)
                        customLabel.AxisValue = _dP
                        i += 1
                    Else
                        customLabel.Name = (i * Diagram.AxisY.NumericScaleOptions.GridSpacing).ToString
                        customLabel.AxisValue = i * Diagram.AxisY.NumericScaleOptions.GridSpacing
                    End If
                    Diagram.AxisY.CustomLabels.Add(customLabel)
                Next i

            Case "US"
                Diagram.AxisY.WholeRange.MaxValue = clsUnits.Value(pdPInitial, clsUnits.eUnit.Pressure) + 0.1
                Diagram.AxisY.NumericScaleOptions.GridSpacing = 0.1
                Dim Steps = clsUnits.Value(pdPInitial, clsUnits.eUnit.Pressure) + 0.1
                For d As Double = 0 To Steps Step Diagram.AxisY.NumericScaleOptions.GridSpacing
                    customLabel = New CustomAxisLabel()
                    If d < _dP And d + Diagram.AxisY.NumericScaleOptions.GridSpacing > _dP Then
                        customLabel.Name = _dP.ToString("0.00")
                        customLabel.AxisValue = _dP
                        d += Diagram.AxisY.NumericScaleOptions.GridSpacing
                    Else
                        customLabel.Name = d.ToString("0.00")
                        customLabel.AxisValue = d
                    End If
                    Diagram.AxisY.CustomLabels.Add(customLabel)
                Next d

        End Select

    End Sub

    ''' <summary>
    ''' Axis setup for the velocity overload. x spans 0 to 0.55, with labels at 0.0 to 0.6 in steps
    ''' of 0.1, the last lying beyond the range. A velocity that is not exactly one of these tenths,
    ''' such as 0.35, gets an extra label. The y top is pdPInitial + 20.
    ''' </summary>
    Private Sub DrawAxis4PolynomB(ByVal pVelocity As Double, ByVal pdPInitial As Integer)
        Dim customLabel As CustomAxisLabel
        Dim Anz As Integer
        Dim itf As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim XyDiagram As XYDiagram
        Dim booAddVelocity As Boolean = True

        XyDiagram = CType(Me.chartDiagram.Diagram, XYDiagram)
        XyDiagram.AxisY.Title.Text = itf.Translate("Initial differential pressure") & " [" & clsUnits.Unit(clsUnits.eUnit.Pressure) & "]"
        XyDiagram.AxisX.Title.Text = itf.Translate("Upstream velocity filter") & " [" & clsUnits.Unit(clsUnits.eUnit.velocity) & "]"
        XyDiagram.AxisX.WholeRange.SetMinMaxValues(0, 0.55)
        XyDiagram.AxisX.CustomLabels.Clear()

        Anz = 6
        For i As Integer = 0 To Anz
            customLabel = New CustomAxisLabel()
            customLabel.Name = String.Format("{0:0.0}", clsUnits.DisplayValue(i / 10.0R, clsUnits.eUnit.velocity, clsUnits.eLimit.eNothing))
            XyDiagram.AxisX.CustomLabels.Add(customLabel)
            XyDiagram.AxisX.CustomLabels(i).AxisValue = i / 10.0R
            ' Exact Double equality, so 0.3 matches only if pVelocity is the same Double as 3 /
            ' 10.
            If i / 10.0R = pVelocity Then booAddVelocity = False
        Next i
        If booAddVelocity Then
            Anz += 1
            customLabel = New CustomAxisLabel()
            customLabel.Name = vbNewLine + clsUnits.DisplayValue(pVelocity, clsUnits.eUnit.velocity)
            XyDiagram.AxisX.CustomLabels.Add(customLabel)
            XyDiagram.AxisX.CustomLabels(Anz).AxisValue = pVelocity
        End If

        XyDiagram.AxisY.CustomLabels.Clear()
        XyDiagram.AxisY.Tickmarks.MinorVisible = False

        Select Case clsUnits.Location
            Case "DE_lps", "DE_m3ph"
                XyDiagram.AxisY.WholeRange.MaxValue = pdPInitial + 20
                XyDiagram.AxisY.NumericScaleOptions.GridSpacing = 10
                If pdPInitial > 150 Then
                    XyDiagram.AxisY.NumericScaleOptions.GridSpacing = 20
                End If
                ' The + 1 labels one multiple above pdPInitial: 100 with grid 10 gives labels up
                ' to 110, inside the top of 120.
                Anz = pdPInitial / XyDiagram.AxisY.NumericScaleOptions.GridSpacing + 1
                For i As Integer = 0 To Anz
                    customLabel = New CustomAxisLabel()
                    If (i * XyDiagram.AxisY.NumericScaleOptions.GridSpacing < _dP And (i + 1) * XyDiagram.AxisY.NumericScaleOptions.GridSpacing > _dP) Then
                        ' No eLimit argument is passed here, unlike in the two A routines.
                        customLabel.Name = clsUnits.DisplayValue(_dP, clsUnits.eUnit.Pressure)
                        customLabel.AxisValue = _dP
                        i += 1
                    Else
                        customLabel.Name = (i * XyDiagram.AxisY.NumericScaleOptions.GridSpacing).ToString
                        customLabel.AxisValue = i * XyDiagram.AxisY.NumericScaleOptions.GridSpacing
                    End If
                    XyDiagram.AxisY.CustomLabels.Add(customLabel)
                Next i

            Case "US"
                XyDiagram.AxisY.WholeRange.MaxValue = clsUnits.Value(pdPInitial, clsUnits.eUnit.Pressure) + 0.1
                XyDiagram.AxisY.NumericScaleOptions.GridSpacing = 0.1
                Dim Steps = clsUnits.Value(pdPInitial, clsUnits.eUnit.Pressure) + 0.1
                For d As Double = 0 To Steps Step XyDiagram.AxisY.NumericScaleOptions.GridSpacing
                    customLabel = New CustomAxisLabel()
                    If d < _dP And d + XyDiagram.AxisY.NumericScaleOptions.GridSpacing > _dP Then
                        customLabel.Name = _dP.ToString("0.00")
                        customLabel.AxisValue = _dP
                        d += XyDiagram.AxisY.NumericScaleOptions.GridSpacing
                    Else
                        customLabel.Name = d.ToString("0.00")
                        customLabel.AxisValue = d
                    End If
                    XyDiagram.AxisY.CustomLabels.Add(customLabel)
                Next d

        End Select
    End Sub

    ''' <summary>
    ''' Axis setup for the permeability overload. x spans 50 to 130 %, and y is logarithmic with a
    ''' fixed floor of 0.000995 and a top 0.1 above the permeability at 120 %. No label is derived
    ''' from _dP here.
    ''' </summary>
    Private Sub DrawAxis4PolynomC(ByVal pVolumeFlow120Permeability As Double, ByVal pVolumeFlow As Double)
        Dim customLabel As CustomAxisLabel
        Dim itf As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim xyDiagram As XYDiagram

        xyDiagram = CType(Me.chartDiagram.Diagram, XYDiagram)
        xyDiagram.AxisY.Title.Text = itf.Translate("Degree of permeability") & " [" & clsUnits.Unit(clsUnits.eUnit.PRATIO) & "]"
        xyDiagram.AxisX.Title.Text = itf.Translate("Volumeflow") & " [" & clsUnits.Unit(clsUnits.eUnit.volumeFlow) & "]"
        '
        ' Vp Bereich 50 - 130 %
        xyDiagram.AxisX.WholeRange.SetMinMaxValues(50, 130)
        xyDiagram.AxisX.CustomLabels.Clear()
        ' 14 labels from 0 to 130 %, each with text pVolumeFlow × i / 10; the five below 50 % fall
        ' outside the visible range. Example pVolumeFlow 2000: the label at 100 % reads 2000.
        For i As Integer = 0 To 13 Step 1
            customLabel = New CustomAxisLabel()
            customLabel.Name = clsUnits.DisplayValue(pVolumeFlow * i * 10.0 / 100.0R, clsUnits.eUnit.volumeFlow)
            xyDiagram.AxisX.CustomLabels.Add(customLabel)
            xyDiagram.AxisX.CustomLabels(i).AxisValue = i * 10
        Next i
        'Initialisierung muss erfolgen, da die Diagrammwerte sich sonst summieren
        xyDiagram.AxisY.CustomLabels.Clear()
        xyDiagram.AxisY.Tickmarks.MinorVisible = False
        Select Case clsUnits.Location
            Case "DE_lps", "DE_m3ph"

                With xyDiagram.AxisY
                    ' Example: a permeability of 0.5 gives a top of 0.6 and a grid spacing of
                    ' 0.2.
                    .WholeRange.MaxValue = pVolumeFlow120Permeability + 0.1
                    .Logarithmic = True
                    .NumericScaleOptions.GridSpacing = Math.Round(CDec(.WholeRange.MaxValue) / 3, 2)
                    .GridLines.MinorVisible = True
                    .MinorCount = 8
                    .WholeRange.MinValue = 0.000995
                End With

            Case "US"
                With xyDiagram.AxisY
                    .Logarithmic = True
                    ' Unlike the DE branch, AutoGrid is enabled and the third of the top is not
                    ' rounded.
                    .NumericScaleOptions.AutoGrid = True
                    .GridLines.MinorVisible = True
                    .MinorCount = 8
                    .WholeRange.MaxValue = pVolumeFlow120Permeability + 0.1
                    .NumericScaleOptions.GridSpacing = CDec(.WholeRange.MaxValue) / 3
                    .WholeRange.MinValue = 0.000995
                End With

        End Select
    End Sub

    ''' <summary>
    ''' Axis setup for the flowArea overload, where pdPInitial is the pressure at 120 % flow. x
    ''' spans 50 to 130 % with the same 14 flow labels as DrawAxis4PolynomC, and the y axis starts
    ''' at 0.
    ''' </summary>
    Private Sub DrawAxis4PolynomD(ByVal pVolumeFlow As Double, ByVal pdPInitial As Double)
        Dim customLabel As CustomAxisLabel
        Dim Anz As Integer
        Dim itf As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim clsUnits As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim Diagram As XYDiagram

        Diagram = CType(Me.chartDiagram.Diagram, XYDiagram)
        Diagram.AxisY.Title.Text = itf.Translate("Initial differential pressure") & " [" & clsUnits.Unit(clsUnits.eUnit.Pressure) & "]"
        Diagram.AxisX.Title.Text = itf.Translate("Volumeflow") & " [" & clsUnits.Unit(clsUnits.eUnit.volumeFlow) & "]"
        Diagram.AxisX.WholeRange.SetMinMaxValues(50.0R, 130.0R)
        Diagram.AxisX.CustomLabels.Clear()
        Diagram.AxisY.WholeRange.MinValue = 0
        For i As Integer = 0 To 13 Step 1
            customLabel = New CustomAxisLabel()
            customLabel.Name = clsUnits.DisplayValue(pVolumeFlow * i * 10.0 / 100.0R, clsUnits.eUnit.volumeFlow)
            Diagram.AxisX.CustomLabels.Add(customLabel)
            Diagram.AxisX.CustomLabels(i).AxisValue = i * 10
        Next
        'Initialisierung muss erfolgen, da die Diagrammwerte sich sonst summieren
        Diagram.AxisY.CustomLabels.Clear()
        Diagram.AxisY.Tickmarks.MinorVisible = False
        Select Case clsUnits.Location
            Case "DE_lps", "DE_m3ph"
                ' The 1.1 factor matches the scaled PolynomD series, so its top point fits with 10
                ' units to spare.
                Diagram.AxisY.WholeRange.MaxValue = 1.1 * pdPInitial + 10

                ' Grid by axis top: above 500 gives 100, above 242 gives 50, above 100 gives 20,
                ' else 10. Example: pdPInitial 200 gives a top of 230 and a grid of 20.
                If CInt(Diagram.AxisY.WholeRange.MaxValue) > 500.0 Then
                    Diagram.AxisY.NumericScaleOptions.GridSpacing = 100.0R
                ElseIf CInt(Diagram.AxisY.WholeRange.MaxValue) > 242 Then
                    Diagram.AxisY.NumericScaleOptions.GridSpacing = 50.0R
                ElseIf CInt(Diagram.AxisY.WholeRange.MaxValue) > 100 Then
                    Diagram.AxisY.NumericScaleOptions.GridSpacing = 20.0R
                Else
                    Diagram.AxisY.NumericScaleOptions.GridSpacing = 10.0R
                End If
                ' Labels run to pdPInitial, not to the 1.1 top: 200 / 20 = 10 gives 0 … 200, with
                ' the _dP replacement.
                Anz = pdPInitial / Diagram.AxisY.NumericScaleOptions.GridSpacing
                For i As Integer = 0 To Anz
                    customLabel = New CustomAxisLabel()
                    If (i * Diagram.AxisY.NumericScaleOptions.GridSpacing < _dP And (i + 1) * Diagram.AxisY.NumericScaleOptions.GridSpacing > _dP) Then
                        customLabel.Name = clsUnits.DisplayValue(_dP, clsUnits.eUnit.Pressure)
                        customLabel.AxisValue = _dP
                        i += 1
                    Else
                        customLabel.Name = (i * Diagram.AxisY.NumericScaleOptions.GridSpacing).ToString
                        customLabel.AxisValue = i * Diagram.AxisY.NumericScaleOptions.GridSpacing
                    End If
                    Diagram.AxisY.CustomLabels.Add(customLabel)
                Next i

            Case "US"
                ' The y top includes the 1.1 factor, but the labels stop at pdPInitial + 0.1.
                Diagram.AxisY.WholeRange.MaxValue = (pdPInitial * 1.1) + 0.1
                Diagram.AxisY.NumericScaleOptions.GridSpacing = 0.1
                Dim Steps = pdPInitial + 0.1
                For d As Double = 0 To Steps Step Diagram.AxisY.NumericScaleOptions.GridSpacing
                    customLabel = New CustomAxisLabel()
                    If d < _dP And d + Diagram.AxisY.NumericScaleOptions.GridSpacing > _dP Then
                        customLabel.Name = _dP.ToString("0.00")
                        customLabel.AxisValue = _dP
                        d += Diagram.AxisY.NumericScaleOptions.GridSpacing
                    Else
                        customLabel.Name = d.ToString("0.00")
                        customLabel.AxisValue = d
                    End If
                    Diagram.AxisY.CustomLabels.Add(customLabel)
                Next d

        End Select
    End Sub


End Class
