' Draws a filter diagram on a DevExpress chart, showing differential pressure or permeability for
' one operating point, and can export the chart as an image. Each SetDataDiagramm overload uses
' one model: a quadratic in percent of nominal flow, a line through the origin in velocity, a
' quadratic in face velocity, or a fixed permeability quadratic. Each fills small DataTables for
' the operating point, its two guide lines and a sampled curve, binds them to named series, and
' ends by calling its matching DrawAxis4 method. The point's y value is stored in _dP before that
' call, because the axis methods use it to place an exact y label. GetChartImage renders a resized
' clone of whatever the last overload left on the chart.
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports System.IO
Imports DevExpress.XtraCharts
Imports Tools.Interchange
Imports CommonServiceLocator

Public Class SpecialDimensionFilterDiagramm

    ''' <summary>
    ''' Sampled curve for the active model. Each overload rebuilds it, and the permeability and
    ''' maximum-pressure overloads copy it to derive the PolynomD series.
    ''' </summary>
    Private _dtPolynom As DataTable
    Private _dtLineX As DataTable
    Private _dtLineY As DataTable
    ''' <summary>
    ''' One-row table (columns x, y) holding the operating point bound to the VPoint series. The
    ''' overloads write its cells by index 0 and 1.
    ''' </summary>
    Private _dtVolumeflow As DataTable

    ''' <summary>
    ''' y value of the operating point in the units the overload computed it in. Every
    ''' SetDataDiagramm overload sets it before calling its DrawAxis4 method, and the DE and US
    ''' branches of DrawAxis4PolynomA, B and D read it to replace one grid label with the exact
    ''' value. DrawAxis4PolynomC does not use it.
    ''' </summary>
    Private _dP As Double

    ''' <summary>
    ''' Plots pressure against volume flow expressed as percent of the nominal flow (x from 0 to
    ''' 100). The curve is KoeffA·x² + KoeffB·x + KoeffC, converted to the configured pressure unit.
    ''' </summary>
    Public Sub SetDataDiagramm(ByVal pVolumeFlowNenn As Double, ByVal pVolumeFlow As Double, ByVal pdPInitial As Integer, _
                               ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double)

        Dim _row As DataRow
        Dim _FilterPMaxETAProzent As Double


        ' Operating point as percent of nominal. For example, nominal 3000 and actual 2250 give
        ' 75.
        _FilterPMaxETAProzent = pVolumeFlow / pVolumeFlowNenn * 100



        ChartdpDiagramm.Series("Polynom").Visible = True
        ' PolynomB takes the opposite of Polynom's visibility, so with Polynom forced visible it
        ' is always hidden here.
        ChartdpDiagramm.Series("PolynomB").Visible = Not ChartdpDiagramm.Series("Polynom").Visible
        ChartdpDiagramm.Series("PolynomD").Visible = False
        ' The legend entry is hidden in this mode. The flowArea and filterArea overloads switch it
        ' on and set a translated text.
        ChartdpDiagramm.Series("Polynom").ShowInLegend = False

        'Datatable mit 1 Punkt erzeugen
        _dtVolumeflow = BuildVolumeflowDatatableSchema()
        _row = _dtVolumeflow.NewRow()
        _row.Item(0) = _FilterPMaxETAProzent

        ' PolynomA floors the raw polynomial before unit conversion, while the drawn curve uses
        ' the unfloored PolynomA4Draw. With A=0.01, B=0.5, C=20 at x=75, the raw value is 113.75,
        ' so the point sits at 113 and the curve passes through 113.75.
        _row.Item(1) = PolynomA(_FilterPMaxETAProzent, KoeffA, KoeffB, KoeffC)

        _dP = _row.Item(1)

        _dtVolumeflow.Rows.Add(_row)

        ChartdpDiagramm.Series("VPoint").DataSource = _dtVolumeflow.DefaultView


        'Datatable für die LineX-Series erzeugen
        _dtLineX = BuildLineXDatatableSchema()

        ' Vertical guide line from the x axis (y=0) up to the operating point.
        _row = _dtLineX.NewRow()
        _row.Item("x") = _FilterPMaxETAProzent
        _row.Item("y") = 0
        _dtLineX.Rows.Add(_row)

        _row = _dtLineX.NewRow()
        _row.Item("x") = _FilterPMaxETAProzent
        _row.Item("y") = PolynomA(_FilterPMaxETAProzent, KoeffA, KoeffB, KoeffC)
        _dtLineX.Rows.Add(_row)


        ChartdpDiagramm.Series("LineX").DataSource = _dtLineX.DefaultView


        'Datatable für die LineY-Series erzeugen
        _dtLineY = BuildLineYDatatableSchema()

        ' Horizontal guide line from the y axis (x=0) across to the operating point.
        _row = _dtLineY.NewRow()
        _row.Item("x") = 0
        _row.Item("y") = PolynomA(_FilterPMaxETAProzent, KoeffA, KoeffB, KoeffC)
        _dtLineY.Rows.Add(_row)

        _row = _dtLineY.NewRow()
        _row.Item("x") = _FilterPMaxETAProzent
        _row.Item("y") = PolynomA(_FilterPMaxETAProzent, KoeffA, KoeffB, KoeffC)
        _dtLineY.Rows.Add(_row)


        ChartdpDiagramm.Series("LineY").DataSource = _dtLineY.DefaultView


        _dtPolynom = BuildPolynomADatatableSchema()

        _row = _dtPolynom.NewRow()
        _row.Item("x") = 30
        _row.Item("y") = 0

        _dtPolynom.Clear()

        ' Eleven samples at 0, 10, …, 100 percent. The Polynom table's x column is Int32, which
        ' fits these integer steps.
        For _i As Integer = 0 To 100 Step 10
            _row = _dtPolynom.NewRow()
            _row.Item("x") = _i

            ' The unfloored variant keeps the curve smooth between samples.
            _row.Item("y") = PolynomA4Draw(_i, KoeffA, KoeffB, KoeffC)


            _dtPolynom.Rows.Add(_row)
        Next
        ChartdpDiagramm.Series("Polynom").DataSource = _dtPolynom.DefaultView


        ' Y-Achsen-Beschriftung
        DrawAxis4PolynomA(pVolumeFlowNenn, pVolumeFlow, pdPInitial)


    End Sub

    ''' <summary>
    ''' Plots pressure against volume flow as percent of the given flow pVolumeFlow, so the
    ''' operating point is always at x=100. It adds a second series PolynomD at 110 % of the typical
    ''' curve. Pressure comes from PolynomD, which turns flow into face velocity using flowArea.
    ''' </summary>
    Public Sub SetDataDiagramm(ByVal pVolumeFlowNenn As Double, ByVal pVolumeFlow As Double, ByVal pdPInitial As Integer, _
                               ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double, ByVal flowArea As Double)
        Dim _row As DataRow
        ' Resolved through the service locator so the legend texts follow the current language.
        Dim translatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

        ' Reads Polynom's visibility as left by the previous call, before it is set to True below.
        ' After the velocity overload, Polynom is hidden, so PolynomB becomes visible here.
        ChartdpDiagramm.Series("PolynomB").Visible = Not ChartdpDiagramm.Series("Polynom").Visible
        Dim series = ChartdpDiagramm.Series("Polynom")

        series.Visible = True
        series.LegendText = translatingService.Translate("Typical differential pressure")
        series.ShowInLegend = True

        Dim seriesD = ChartdpDiagramm.Series("PolynomD")

        seriesD.Visible = True
        seriesD.LegendText = translatingService.Translate("Maximum differential pressure")
        seriesD.ShowInLegend = True

        'Datatable mit 1 Punkt erzeugen
        _dtVolumeflow = BuildVolumeflowDatatableSchema()
        _row = _dtVolumeflow.NewRow()
        ' The x axis is scaled so that 100 percent equals pVolumeFlow, which places the point at
        ' 100.
        _row.Item(0) = 100.0

        _row.Item(1) = PolynomD(pVolumeFlow, flowArea, KoeffA, KoeffB, KoeffC)

        _dP = _row.Item(1)

        _dtVolumeflow.Rows.Add(_row)

        ChartdpDiagramm.Series("VPoint").DataSource = _dtVolumeflow.DefaultView


        'Datatable für die LineX-Series erzeugen
        _dtLineX = BuildLineXDatatableSchema()

        _row = _dtLineX.NewRow()
        _row.Item("x") = 100.0
        _row.Item("y") = 0
        _dtLineX.Rows.Add(_row)

        _row = _dtLineX.NewRow()
        _row.Item("x") = 100.0
        _row.Item("y") = PolynomD(pVolumeFlow, flowArea, KoeffA, KoeffB, KoeffC)
        _dtLineX.Rows.Add(_row)


        ChartdpDiagramm.Series("LineX").DataSource = _dtLineX.DefaultView


        'Datatable für die LineY-Series erzeugen
        _dtLineY = BuildLineYDatatableSchema()

        _row = _dtLineY.NewRow()
        _row.Item("x") = 0
        _row.Item("y") = PolynomD(pVolumeFlow, flowArea, KoeffA, KoeffB, KoeffC)
        _dtLineY.Rows.Add(_row)

        _row = _dtLineY.NewRow()
        _row.Item("x") = 100.0
        _row.Item("y") = PolynomD(pVolumeFlow, flowArea, KoeffA, KoeffB, KoeffC)
        _dtLineY.Rows.Add(_row)


        ChartdpDiagramm.Series("LineY").DataSource = _dtLineY.DefaultView


        _dtPolynom = BuildPolynomADatatableSchema()

        _row = _dtPolynom.NewRow()
        _row.Item("x") = 30
        _row.Item("y") = 0

        _dtPolynom.Clear()

        ' Eight samples from 50 to 120 percent, each scaling the actual flow. With pVolumeFlow
        ' 2000, _i=60 evaluates PolynomD at 1200.
        For _i As Integer = 50 To 120 Step 10
            _row = _dtPolynom.NewRow()
            _row.Item("x") = _i
            _row.Item("y") = PolynomD(pVolumeFlow * _i / 100, flowArea, KoeffA, KoeffB, KoeffC)

            _dtPolynom.Rows.Add(_row)
        Next
        ChartdpDiagramm.Series("Polynom").DataSource = _dtPolynom.DefaultView

        'second diagram for maximum differential pressure

        Dim pDtPolynomD = _dtPolynom.Copy()

        For Each xRow As DataRow In pDtPolynomD.Rows
            ' Column 1 is "y". The maximum curve is the typical value times 1.1 at every x.
            xRow(1) = CDbl(xRow(1)) * 1.1
        Next

        ChartdpDiagramm.Series("PolynomD").DataSource = pDtPolynomD.DefaultView


        ' Y-Achsen-Beschriftung
        DrawAxis4PolynomD(pVolumeFlow, PolynomD(pVolumeFlow * 1.2, flowArea, KoeffA, KoeffB, KoeffC))

    End Sub

    ''' <summary>
    ''' Plots pressure against upstream velocity as a straight line through the origin. The slope
    ''' makes the pressure at pVelocityNominal equal pdPInitial before unit conversion.
    ''' </summary>
    Public Sub SetDataDiagramm(ByVal pVelocity As Double, ByVal pVelocityNominal As Double, ByVal pdPInitial As Integer)

        Dim _row As DataRow
        Dim _Gradient As Double

        ChartdpDiagramm.Series("PolynomB").Visible = True
        ChartdpDiagramm.Series("Polynom").Visible = Not ChartdpDiagramm.Series("PolynomB").Visible
        ChartdpDiagramm.Series("PolynomD").Visible = False
        ChartdpDiagramm.Series("Polynom").ShowInLegend = False

        ' For example, pdPInitial 120 and nominal 0.4 give a gradient of 300, so velocity 0.3 maps
        ' to 90 before conversion.
        _Gradient = pdPInitial / pVelocityNominal

        'Datatable mit 1 Punkt erzeugen
        _dtVolumeflow = BuildVolumeflowDatatableSchema()
        _row = _dtVolumeflow.NewRow()
        _row.Item(0) = pVelocity

        _row.Item(1) = PolynomB(pVelocity, _Gradient)

        _dP = _row.Item(1)

        _dtVolumeflow.Rows.Add(_row)

        ChartdpDiagramm.Series("VPoint").DataSource = _dtVolumeflow.DefaultView


        'Datatable für die LineX-Series erzeugen
        _dtLineX = BuildLineXDatatableSchema()

        _row = _dtLineX.NewRow()
        _row.Item("x") = pVelocity
        _row.Item("y") = 0
        _dtLineX.Rows.Add(_row)

        _row = _dtLineX.NewRow()
        _row.Item("x") = pVelocity
        _row.Item("y") = PolynomB(pVelocity, _Gradient)
        _dtLineX.Rows.Add(_row)


        ChartdpDiagramm.Series("LineX").DataSource = _dtLineX.DefaultView


        'Datatable für die LineY-Series erzeugen
        _dtLineY = BuildLineYDatatableSchema()

        _row = _dtLineY.NewRow()
        _row.Item("x") = 0
        _row.Item("y") = PolynomB(pVelocity, _Gradient)
        _dtLineY.Rows.Add(_row)

        _row = _dtLineY.NewRow()
        _row.Item("x") = pVelocity
        _row.Item("y") = PolynomB(pVelocity, _Gradient)
        _dtLineY.Rows.Add(_row)


        ChartdpDiagramm.Series("LineY").DataSource = _dtLineY.DefaultView


        'Datatable für Polynom erzeugen
        _dtPolynom = BuildPolynomBDatatableSchema()

        ' A straight line needs only two rows: the origin and the nominal velocity.
        _row = _dtPolynom.NewRow()
        _row.Item("x") = 0
        _row.Item("y") = 0
        _dtPolynom.Rows.Add(_row)

        _row = _dtPolynom.NewRow()
        _row.Item("x") = pVelocityNominal

        _row.Item("y") = PolynomB(pVelocityNominal, _Gradient)

        _dtPolynom.Rows.Add(_row)

        ChartdpDiagramm.Series("PolynomB").DataSource = _dtPolynom.DefaultView


        ' Y-Achsen-Beschriftung
        DrawAxis4PolynomB(pVelocity, pdPInitial)


    End Sub

    ''' <summary>
    ''' Plots permeability against volume flow as percent of pVolumeFlow, with a typical curve and a
    ''' 10 % higher maximum curve. PolynomC uses fixed coefficients and no unit conversion, so _dP
    ''' here holds a permeability, not a pressure.
    ''' </summary>
    Public Sub SetDataDiagramm(ByVal pVolumeFlowNenn As Double, ByVal pVolumeFlow As Double, ByVal filterArea As Double)

        Dim _row As DataRow
        Dim translatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

        ChartdpDiagramm.Series("PolynomB").Visible = Not ChartdpDiagramm.Series("Polynom").Visible
        Dim series = ChartdpDiagramm.Series("Polynom")

        series.Visible = True
        series.LegendText = translatingService.Translate("Typical degree of permeability")
        series.ShowInLegend = True

        Dim seriesD = ChartdpDiagramm.Series("PolynomD")

        seriesD.Visible = True
        seriesD.LegendText = translatingService.Translate("Maximum degree of permeability")
        seriesD.ShowInLegend = True

        'Datatable mit 1 Punkt erzeugen
        _dtVolumeflow = BuildVolumeflowDatatableSchema()
        _row = _dtVolumeflow.NewRow()
        ' As in the flowArea overload, the operating point sits at 100 percent of pVolumeFlow.
        _row.Item(0) = 100.0

        _row.Item(1) = PolynomC(pVolumeFlow, filterArea)

        _dP = _row.Item(1)

        _dtVolumeflow.Rows.Add(_row)

        ChartdpDiagramm.Series("VPoint").DataSource = _dtVolumeflow.DefaultView


        'Datatable für die LineX-Series erzeugen
        _dtLineX = BuildLineXDatatableSchema()

        _row = _dtLineX.NewRow()
        _row.Item("x") = 100.0
        _row.Item("y") = 0
        _dtLineX.Rows.Add(_row)

        _row = _dtLineX.NewRow()
        _row.Item("x") = 100.0
        _row.Item("y") = PolynomC(pVolumeFlow, filterArea)
        _dtLineX.Rows.Add(_row)


        ChartdpDiagramm.Series("LineX").DataSource = _dtLineX.DefaultView


        'Datatable für die LineY-Series erzeugen
        _dtLineY = BuildLineYDatatableSchema()

        _row = _dtLineY.NewRow()
        _row.Item("x") = 0
        _row.Item("y") = PolynomC(pVolumeFlow, filterArea)
        _dtLineY.Rows.Add(_row)

        _row = _dtLineY.NewRow()
        _row.Item("x") = 100.0
        _row.Item("y") = PolynomC(pVolumeFlow, filterArea)
        _dtLineY.Rows.Add(_row)

        ChartdpDiagramm.Series("LineY").DataSource = _dtLineY.DefaultView


        _dtPolynom = BuildPolynomADatatableSchema()

        _row = _dtPolynom.NewRow()
        _row.Item("x") = 30
        _row.Item("y") = 0

        _dtPolynom.Clear()

        ' Same 50–120 % sampling as the maximum-pressure overload, so both modes share the x range
        ' that DrawAxis4PolynomC sets to 50–130.
        For _i As Integer = 50 To 120 Step 10
            _row = _dtPolynom.NewRow()
            _row.Item("x") = _i
            _row.Item("y") = PolynomC(pVolumeFlow * _i / 100, filterArea)

            _dtPolynom.Rows.Add(_row)
        Next
        ChartdpDiagramm.Series("Polynom").DataSource = _dtPolynom.DefaultView


        'second diagram for maximum permeability

        Dim pDtPolynomD = _dtPolynom.Copy()

        ' The copy gets the 1.1 factor so the maximum curve stays separate from the typical one.
        For Each xRow As DataRow In pDtPolynomD.Rows
            xRow(1) = CDbl(xRow(1)) * 1.1
        Next

        ChartdpDiagramm.Series("PolynomD").DataSource = pDtPolynomD.DefaultView

        ' Y-Achsen-Beschriftung
        DrawAxis4PolynomC(PolynomC(pVolumeFlow * 1.2, filterArea), pVolumeFlow)

    End Sub

    ''' <summary>
    ''' Renders a clone resized to 480×360, so the on-screen chart keeps its size. The image is
    ''' decoded from a fresh MemoryStream over the exported bytes, because Image.FromStream needs
    ''' its stream open for the life of the image and the Using block disposes pStream. Returns
    ''' Nothing if cloning or export throws.
    ''' </summary>
    Public Function GetChartImage(ByVal format As Imaging.ImageFormat) As Image
        Dim result As Image = Nothing

        Try
            Using pChartControl = CType(ChartdpDiagramm.Clone(), ChartControl)
                pChartControl.Name = "Clone"
                pChartControl.Size = New Size(480, 360)
                pChartControl.Refresh()

                Using pStream As New MemoryStream()
                    pChartControl.ExportToImage(pStream, format)
                    pStream.Seek(0, IO.SeekOrigin.Begin)

                    result = Image.FromStream(New MemoryStream(pStream.ToArray()))
                End Using
            End Using

        Catch ex As Exception
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Evaluates A·x² + B·x + C at x percent, floors it, and converts it to the configured pressure
    ''' unit. Settings are read on each call, so a change of unit system applies on the next redraw.
    ''' </summary>
    Private Shared Function PolynomA(ByVal pVPProzent As Double, ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double) As Double
        Dim _settingBS = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim _Units As New clsUnits(_settingBS.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        PolynomA = _Units.Value(Math.Floor(KoeffA * Math.Pow(pVPProzent, 2) + KoeffB * pVPProzent + KoeffC), clsUnits.eUnit.Pressure)
    End Function

    ''' <summary>
    ''' Same polynomial as PolynomA but without Math.Floor. Used only for the sampled curve.
    ''' </summary>
    Private Shared Function PolynomA4Draw(ByVal pVPProzent As Double, ByVal KoeffA As Double, ByVal KoeffB As Double, ByVal KoeffC As Double) As Double
        Dim _settingBS = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim _Units As New clsUnits(_settingBS.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        PolynomA4Draw = _Units.Value(KoeffA * Math.Pow(pVPProzent, 2) + KoeffB * pVPProzent + KoeffC, clsUnits.eUnit.Pressure)
    End Function

    ''' <summary>
    ''' Linear pressure: gradient times velocity, then converted to the configured pressure unit.
    ''' </summary>
    Private Shared Function PolynomB(ByVal pVelocity As Double, ByVal pGradient As Double) As Double
        Dim _settingBS = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim _Units As New clsUnits(_settingBS.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        PolynomB = _Units.Value(pGradient * pVelocity, clsUnits.eUnit.Pressure)
    End Function

    ''' <summary>
    ''' Quadratic in flow / filterArea / 10 with fixed coefficients, returned without unit
    ''' conversion. For example, flow 3000 and area 10 give 30, and the result is 0.0022·900 −
    ''' 0.0031·30 + 0.0024 = 1.8894.
    ''' </summary>
    Private Shared Function PolynomC(ByVal volumeFlow As Double, ByVal filterArea As Double) As Double
        Dim flowVelocity = volumeFlow / filterArea / 10

        Return 0.0022 * Math.Pow(flowVelocity, 2) - 0.0031 * flowVelocity + 0.0024
    End Function

    ''' <summary>
    ''' Converts flow to face velocity with a factor of 1/1000, applies the caller's quadratic
    ''' coefficients, then converts to the pressure unit. For example, flow 3600 and area 2 give a
    ''' velocity of 1.8.
    ''' </summary>
    Private Shared Function PolynomD(ByVal volumeFlow As Double, ByVal filterArea As Double, ByVal Koeff_A As Double, ByVal Koeff_B As Double, ByVal Koeff_C As Double) As Double
        Dim _settingBS = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim _Units As New clsUnits(_settingBS.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        ' Filtervelocity is in m/s
        Dim flowVelocity = volumeFlow / filterArea / 1000

        PolynomD = _Units.Value((Koeff_A * Math.Pow(flowVelocity, 2) + Koeff_B * flowVelocity + Koeff_C), clsUnits.eUnit.Pressure)

    End Function

    ''' <summary>
    ''' Table for the Polynom series. x is Int32 because the overloads that use it sample only
    ''' whole-number percentages. The LineX, LineY, VPoint and PolynomB tables below use Double for
    ''' both columns.
    ''' </summary>
    Private Shared Function BuildPolynomADatatableSchema() As DataTable
        Dim dt As New DataTable("Polynom")

        Dim column As DataColumn

        'x-Wert = VP
        column = New DataColumn("x", GetType(System.Int32))
        dt.Columns.Add(column)
        column.Dispose()

        'y-Wert = dP
        column = New DataColumn("y", GetType(System.Double))
        dt.Columns.Add(column)
        column.Dispose()

        Return dt
    End Function

    Private Shared Function BuildLineXDatatableSchema() As DataTable
        Dim dt As New DataTable("LineX")

        Dim column As DataColumn

        'x-Wert = VP
        column = New DataColumn("x", GetType(System.Double))
        dt.Columns.Add(column)
        column.Dispose()

        'y-Wert = dP
        column = New DataColumn("y", GetType(System.Double))
        dt.Columns.Add(column)
        column.Dispose()

        Return dt
    End Function

    Private Shared Function BuildLineYDatatableSchema() As DataTable
        Dim dt As New DataTable("LineY")

        Dim column As DataColumn

        'x-Wert = VP
        column = New DataColumn("x", GetType(System.Double))
        dt.Columns.Add(column)
        column.Dispose()

        'y-Wert = dP
        column = New DataColumn("y", GetType(System.Double))
        dt.Columns.Add(column)
        column.Dispose()

        Return dt
    End Function

    ''' <summary>
    ''' Column order x, y matters because the overloads fill VPoint rows by index 0 and 1 rather
    ''' than by name.
    ''' </summary>
    Private Shared Function BuildVolumeflowDatatableSchema() As DataTable
        Dim dt As New DataTable("VPoint")

        Dim column As DataColumn

        'x-Wert = VP
        column = New DataColumn("x", GetType(System.Double))
        dt.Columns.Add(column)
        column.Dispose()

        'y-Wert = dP
        column = New DataColumn("y", GetType(System.Double))
        dt.Columns.Add(column)
        column.Dispose()

        Return dt
    End Function

    Private Shared Function BuildPolynomBDatatableSchema() As DataTable
        Dim dt As New DataTable("PolynomB")

        Dim column As DataColumn

        'x-Wert = VP
        column = New DataColumn("x", GetType(System.Double))
        dt.Columns.Add(column)
        column.Dispose()

        'y-Wert = dP
        column = New DataColumn("y", GetType(System.Double))
        dt.Columns.Add(column)
        column.Dispose()

        Return dt
    End Function

    ''' <summary>
    ''' Sets up axes for the percent-of-nominal mode. The x axis runs from 0 to 110 and carries
    ''' labels every 20 percent, showing absolute flow values. An extra label marks the operating
    ''' flow unless it falls exactly on a 20 % step. The y labels are built only for the DE_lps,
    ''' DE_m3ph and US locations; for any other location the y axis is left without custom labels.
    ''' </summary>
    Private Sub DrawAxis4PolynomA(ByVal pVolumeFlowNenn As Double, ByVal pVolumeFlow As Double, ByVal pdPInitial As Integer)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        Dim settingBS = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim _Units As New clsUnits(settingBS.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        Dim diagram = CType(ChartdpDiagramm.Diagram, XYDiagram)
        Dim _CustomAxisLabel As CustomAxisLabel
        Dim _bAddMaxVolumeFlow = True

        'set Labels for both axes

        'y-Axis Title
        diagram.AxisY.Title.Text = translatingService.Translate("Initial differential pressure") & " [" & _Units.Unit(clsUnits.eUnit.Pressure) & "]"
        'x-Axis Title
        diagram.AxisX.Title.Text = translatingService.Translate("Volumeflow") & " [" & _Units.Unit(clsUnits.eUnit.Volumeflow) & "]"

        'set x-achsis defined
        diagram.AxisX.WholeRange.SetMinMaxValues(0, 110)
        'remove all labels in x-achsis
        diagram.AxisX.CustomLabels.Clear()
        ' set tick marks each 20%
        For _i As Integer = 0 To 5
            _CustomAxisLabel = New CustomAxisLabel()
            ' The label text is the absolute flow at that percent. For example, nominal 3000 and
            ' _i=2 put 600 at axis value 40.
            _CustomAxisLabel.Name = _Units.DisplayValue(pVolumeFlowNenn * _i * 20 / 100, clsUnits.eUnit.Volumeflow)
            diagram.AxisX.CustomLabels.Add(_CustomAxisLabel)
            diagram.AxisX.CustomLabels(_i).AxisValue = _i * 20
            ' This is an exact Double comparison. Only a percent that equals one of 0, 20, …, 100
            ' suppresses the extra label, so 75 % adds one.
            If ((_i * 20) = pVolumeFlow / pVolumeFlowNenn * 100) Then
                _bAddMaxVolumeFlow = False
            End If
        Next

        'add maximum tick mark
        If _bAddMaxVolumeFlow Then
            _CustomAxisLabel = New CustomAxisLabel()
            ' The leading line break pushes this label one line down so it does not overlap a
            ' neighbouring 20 % label.
            _CustomAxisLabel.Name = vbCrLf & _Units.DisplayValue(pVolumeFlow, clsUnits.eUnit.Volumeflow)
            diagram.AxisX.CustomLabels.Add(_CustomAxisLabel)
            ' Index 6 exists because Clear ran and exactly six labels (indices 0–5) were added.
            ' CInt rounds the percent, so 75.4 lands at 75.
            diagram.AxisX.CustomLabels(6).AxisValue = CInt(pVolumeFlow / pVolumeFlowNenn * 100)

        End If


        ' set y-axis ticks
        ' remove all labels
        diagram.AxisY.CustomLabels.Clear()
        'remove minor ticks
        diagram.AxisY.Tickmarks.MinorVisible = False

        ' set tick marks for each dp 
        Select Case _Units.Location
            Case "DE_lps", "DE_m3ph"
                ' Headroom of 10 above pdPInitial. Grid spacing is 10, or 20 once pdPInitial
                ' exceeds 150.
                diagram.AxisY.WholeRange.MaxValue = pdPInitial + 10
                diagram.AxisY.NumericScaleOptions.GridSpacing = 10
                If pdPInitial > 150 Then
                    diagram.AxisY.NumericScaleOptions.GridSpacing = 20
                End If


                ' make tick marks
                For _i As Integer = 0 To CInt(pdPInitial / diagram.AxisY.NumericScaleOptions.GridSpacing)
                    _CustomAxisLabel = New CustomAxisLabel()
                    If (_i * diagram.AxisY.NumericScaleOptions.GridSpacing < _dP) And ((_i + 1) * diagram.AxisY.NumericScaleOptions.GridSpacing > _dP) Then
                        ' Value is to close to the maximum value; so we draw the real value instead
                        _CustomAxisLabel.Name = _Units.DisplayValue(_dP, clsUnits.eUnit.Pressure)
                        _CustomAxisLabel.AxisValue = _dP
                        ' Changing the For counter inside the loop skips the next grid label, so
                        ' the exact value is not crowded by the label just above it.
                        _i += 1
                    Else
                        _CustomAxisLabel.Name = (_i * diagram.AxisY.NumericScaleOptions.GridSpacing).ToString
                        _CustomAxisLabel.AxisValue = _i * diagram.AxisY.NumericScaleOptions.GridSpacing
                    End If
                    diagram.AxisY.CustomLabels.Add(_CustomAxisLabel)

                Next


            Case "US"
                ' In the US branch, pdPInitial is converted first, and ticks step by 0.1 in
                ' converted units, formatted to two decimals.
                diagram.AxisY.WholeRange.MaxValue = _Units.Value(pdPInitial, clsUnits.eUnit.Pressure) + 0.1
                diagram.AxisY.NumericScaleOptions.GridSpacing = 0.1

                ' make tick marks
                For _i As Double = 0 To (_Units.Value(pdPInitial, clsUnits.eUnit.Pressure) + 0.1) Step diagram.AxisY.NumericScaleOptions.GridSpacing
                    _CustomAxisLabel = New CustomAxisLabel()
                    If (_i < _dP) And (_i + diagram.AxisY.NumericScaleOptions.GridSpacing > _dP) Then
                        ' Value is to close to the maximum value; so we draw the real value instead
                        _CustomAxisLabel.Name = _dP.ToString("0.00")
                        _CustomAxisLabel.AxisValue = _dP
                        ' Skips the next 0.1 tick after placing the exact _dP label, as in the DE
                        ' branch.
                        _i += diagram.AxisY.NumericScaleOptions.GridSpacing
                    Else
                        _CustomAxisLabel.Name = _i.ToString("0.00")
                        _CustomAxisLabel.AxisValue = _i
                    End If

                    diagram.AxisY.CustomLabels.Add(_CustomAxisLabel)

                Next

        End Select

    End Sub

    ''' <summary>
    ''' Sets up axes for the velocity mode. The x axis runs from 0 to 0.55 with seven labels at 0.0
    ''' to 0.6, plus an extra label at pVelocity unless it equals one of those steps. The y axis
    ''' follows the same scheme as DrawAxis4PolynomA, with 20 of headroom and one more DE step.
    ''' </summary>
    Private Sub DrawAxis4PolynomB(ByVal pVelocity As Double, ByVal pdPInitial As Integer)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        Dim settingBS = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim _Units As New clsUnits(settingBS.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        Dim diagram = CType(ChartdpDiagramm.Diagram, XYDiagram)
        Dim _CustomAxisLabel As CustomAxisLabel
        Dim _bAddMaxVelocity = True

        'set Labels for both axes

        'y-Axis Title
        diagram.AxisY.Title.Text = translatingService.Translate("Initial differential pressure") & " [" & _Units.Unit(clsUnits.eUnit.Pressure) & "]"
        'x-Axis Title
        diagram.AxisX.Title.Text = translatingService.Translate("Upstream velocity filter") & " [" & _Units.Unit(clsUnits.eUnit.Velocity_Filter) & "]"

        'set x-achsis defined
        diagram.AxisX.WholeRange.SetMinMaxValues(0, 0.55)
        'remove all labels in x-achsis
        diagram.AxisX.CustomLabels.Clear()
        ' set tick marks each 0.1
        For _i As Integer = 0 To 6
            _CustomAxisLabel = New CustomAxisLabel()
            _CustomAxisLabel.Name = String.Format("{0:0.0}", _Units.DisplayValue(_i / 10, clsUnits.eUnit.Velocity_Filter))
            diagram.AxisX.CustomLabels.Add(_CustomAxisLabel)
            ' Axis values are tenths, matching velocities in the same unit as pVelocity.
            diagram.AxisX.CustomLabels(_i).AxisValue = _i / 10
            If ((_i / 10) = pVelocity) Then
                _bAddMaxVelocity = False
            End If
        Next

        'add maximum tick mark
        If _bAddMaxVelocity Then
            _CustomAxisLabel = New CustomAxisLabel()
            _CustomAxisLabel.Name = vbCrLf & _Units.DisplayValue(pVelocity, clsUnits.eUnit.Velocity_Filter)
            diagram.AxisX.CustomLabels.Add(_CustomAxisLabel)
            ' Index 7 follows the seven labels (0–6) added after Clear.
            diagram.AxisX.CustomLabels(7).AxisValue = pVelocity

        End If


        ' set y-axis ticks
        ' remove all labels
        diagram.AxisY.CustomLabels.Clear()
        'remove minor ticks
        diagram.AxisY.Tickmarks.MinorVisible = False

        ' set tick marks for each dp 
        Select Case _Units.Location
            Case "DE_lps", "DE_m3ph"
                diagram.AxisY.WholeRange.MaxValue = pdPInitial + 20
                diagram.AxisY.NumericScaleOptions.GridSpacing = 10
                If pdPInitial > 150 Then
                    diagram.AxisY.NumericScaleOptions.GridSpacing = 20
                End If

                ' make tick marks
                For _i As Integer = 0 To CInt(pdPInitial / diagram.AxisY.NumericScaleOptions.GridSpacing) + 1
                    _CustomAxisLabel = New CustomAxisLabel()
                    If (_i * diagram.AxisY.NumericScaleOptions.GridSpacing < _dP) And ((_i + 1) * diagram.AxisY.NumericScaleOptions.GridSpacing > _dP) Then
                        ' Value is to close to the maximum value; so we draw the real value instead
                        _CustomAxisLabel.Name = _Units.DisplayValue(_dP, clsUnits.eUnit.Pressure)
                        _CustomAxisLabel.AxisValue = _dP
                        ' Skips the following grid label after the exact _dP label is placed.
                        _i += 1

                    Else
                        _CustomAxisLabel.Name = (_i * diagram.AxisY.NumericScaleOptions.GridSpacing).ToString
                        _CustomAxisLabel.AxisValue = _i * diagram.AxisY.NumericScaleOptions.GridSpacing
                    End If
                    diagram.AxisY.CustomLabels.Add(_CustomAxisLabel)

                Next


            Case "US"
                diagram.AxisY.WholeRange.MaxValue = _Units.Value(pdPInitial, clsUnits.eUnit.Pressure) + 0.1
                diagram.AxisY.NumericScaleOptions.GridSpacing = 0.1

                ' make tick marks
                For _i As Double = 0 To (_Units.Value(pdPInitial, clsUnits.eUnit.Pressure) + 0.1) Step diagram.AxisY.NumericScaleOptions.GridSpacing
                    _CustomAxisLabel = New CustomAxisLabel()
                    If (_i < _dP) And (_i + diagram.AxisY.NumericScaleOptions.GridSpacing > _dP) Then
                        ' Value is to close to the maximum value; so we draw the real value instead
                        _CustomAxisLabel.Name = _dP.ToString("0.00")
                        _CustomAxisLabel.AxisValue = _dP
                        ' Skips the next 0.1 step after the exact _dP label is placed.
                        _i += diagram.AxisY.NumericScaleOptions.GridSpacing
                    Else
                        _CustomAxisLabel.Name = _i.ToString("0.00")
                        _CustomAxisLabel.AxisValue = _i
                    End If

                    diagram.AxisY.CustomLabels.Add(_CustomAxisLabel)

                Next

        End Select

    End Sub

    ''' <summary>
    ''' Sets up a logarithmic y axis for permeability, with no custom y labels; its range is derived
    ''' from the permeability at 120 % flow. The x axis shows 50 to 130 percent. Fourteen labels
    ''' from 0 to 130 are added, and those below 50 fall outside the visible range.
    ''' </summary>
    Private Sub DrawAxis4PolynomC(ByVal pVolumeFlow120Permeability As Double, ByVal pVolumeFlow As Double)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        Dim _settingBS = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim _Units As New clsUnits(_settingBS.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        Dim _diagramm = CType(ChartdpDiagramm.Diagram, XYDiagram)
        Dim _CustomAxisLabel As CustomAxisLabel

        'set Labels for both axes

        'y-Axis Title
        _diagramm.AxisY.Title.Text = translatingService.Translate("Degree of permeability") & " [" & _Units.Unit(clsUnits.eUnit.Permeability) & "]"
        'x-Axis Title
        _diagramm.AxisX.Title.Text = translatingService.Translate("Volumeflow") & " [" & _Units.Unit(clsUnits.eUnit.Volumeflow) & "]"

        'set x-achsis defined
        _diagramm.AxisX.WholeRange.SetMinMaxValues(50, 130)
        'remove all labels in x-achsis
        _diagramm.AxisX.CustomLabels.Clear()
        ' set tick marks each 10%
        For _i As Integer = 0 To 13
            _CustomAxisLabel = New CustomAxisLabel()
            ' Label text is the absolute flow: pVolumeFlow·_i/10. For example, flow 2000 and _i=6
            ' put 1200 at axis value 60.
            _CustomAxisLabel.Name = _Units.DisplayValue(pVolumeFlow * _i * 10 / 100, clsUnits.eUnit.Volumeflow)
            _diagramm.AxisX.CustomLabels.Add(_CustomAxisLabel)
            _diagramm.AxisX.CustomLabels(_i).AxisValue = _i * 10
        Next


        ' set y-axis ticks
        ' remove all labels
        _diagramm.AxisY.CustomLabels.Clear()
        'remove minor ticks
        _diagramm.AxisY.Tickmarks.MinorVisible = False

        ' set tick marks
        Select Case _Units.Location
            Case "DE_lps", "DE_m3ph"
                With _diagramm.AxisY
                    ' Upper bound is the permeability at 120 % flow plus 0.1, which leaves room
                    ' above the sampled curve.
                    .WholeRange.MaxValue = pVolumeFlow120Permeability + 0.1
                    .Logarithmic = True
                    ' Reads back the MaxValue just set and divides it into three grid steps,
                    ' rounded to two decimals.
                    .NumericScaleOptions.GridSpacing = Math.Round((CDbl(.WholeRange.MaxValue) / 3), 2)
                    .GridLines.MinorVisible = True
                    .MinorCount = 8
                    ' A logarithmic axis needs a positive lower bound, so zero cannot be used
                    ' here.
                    .WholeRange.MinValue = 0.000995
                End With


            Case "US"
                With _diagramm.AxisY
                    .Logarithmic = True
                    .NumericScaleOptions.AutoGrid = True
                    .GridLines.MinorVisible = True
                    .MinorCount = 8
                    ' The US branch sets the same bounds but keeps the grid step unrounded.
                    .WholeRange.MaxValue = pVolumeFlow120Permeability + 0.1
                    .NumericScaleOptions.GridSpacing = CDbl(.WholeRange.MaxValue) / 3
                    .WholeRange.MinValue = 0.000995
                End With


        End Select

    End Sub

    ''' <summary>
    ''' Sets up axes for the maximum-pressure mode. Here pdPInitial is the already converted
    ''' pressure at 120 % flow, not an initial pressure from the caller's settings. The y-axis top
    ''' is 1.1·pdPInitial + 10 so the 10 % higher PolynomD curve fits.
    ''' </summary>
    Private Sub DrawAxis4PolynomD(ByVal pVolumeFlow As Double, ByVal pdPInitial As Double)

        Dim translatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        Dim _settingBS = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim _Units As New clsUnits(_settingBS.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        Dim _CustomAxisLabel As CustomAxisLabel
        Dim _diagramm = CType(ChartdpDiagramm.Diagram, XYDiagram)

        'set Labels for both axes

        'y-Axis Title
        _diagramm.AxisY.Title.Text = translatingService.Translate("Initial differential pressure") & " [" & _Units.Unit(clsUnits.eUnit.Pressure) & "]"

        'x-Axis Title
        _diagramm.AxisX.Title.Text = translatingService.Translate("Volumeflow") & " [" & _Units.Unit(clsUnits.eUnit.Volumeflow) & "]"

        'set x-achsis defined
        _diagramm.AxisX.WholeRange.SetMinMaxValues(50, 130)
        'remove all labels in x-achsis
        _diagramm.AxisX.CustomLabels.Clear()
        ' Pins the y axis to start at zero for this mode.
        _diagramm.AxisY.WholeRange.MinValue = 0
        ' set tick marks each 10%
        For _i As Integer = 0 To 13
            _CustomAxisLabel = New CustomAxisLabel()
            ' Same absolute-flow labelling as DrawAxis4PolynomC: 14 labels, of which only 50–130
            ' are visible.
            _CustomAxisLabel.Name = _Units.DisplayValue(pVolumeFlow * _i * 10 / 100, clsUnits.eUnit.Volumeflow)
            _diagramm.AxisX.CustomLabels.Add(_CustomAxisLabel)
            _diagramm.AxisX.CustomLabels(_i).AxisValue = _i * 10
        Next


        ' set y-axis ticks
        ' remove all labels
        _diagramm.AxisY.CustomLabels.Clear()
        'remove minor ticks
        _diagramm.AxisY.Tickmarks.MinorVisible = False

        ' Integer, so the assigned range maximum is rounded before the spacing tiers are chosen.
        Dim _MaxvalueY As Integer
        ' set tick marks
        Select Case _Units.Location
            Case "DE_lps", "DE_m3ph"
                _diagramm.AxisY.WholeRange.MaxValue = 1.1 * pdPInitial + 10
                _MaxvalueY = _diagramm.AxisY.WholeRange.MaxValue
                ' Spacing tiers: above 500 uses 100, above 242 uses 50, above 100 uses 20,
                ' otherwise 10. For example, pdPInitial 200 gives a maximum of 230, which selects
                ' spacing 20.
                If _MaxvalueY > 500 Then
                    _diagramm.AxisY.NumericScaleOptions.GridSpacing = 100
                ElseIf _MaxvalueY > 242 Then
                    _diagramm.AxisY.NumericScaleOptions.GridSpacing = 50
                ElseIf _MaxvalueY > 100 Then
                    _diagramm.AxisY.NumericScaleOptions.GridSpacing = 20
                Else
                    _diagramm.AxisY.NumericScaleOptions.GridSpacing = 10
                End If


                ' make tick marks
                For _i As Integer = 0 To CInt(pdPInitial / _diagramm.AxisY.NumericScaleOptions.GridSpacing)
                    _CustomAxisLabel = New CustomAxisLabel()
                    If (_i * _diagramm.AxisY.NumericScaleOptions.GridSpacing < _dP) And ((_i + 1) * _diagramm.AxisY.NumericScaleOptions.GridSpacing > _dP) Then
                        ' Value is to close to the maximum value; so we draw the real value instead
                        _CustomAxisLabel.Name = _Units.DisplayValue(_dP, clsUnits.eUnit.Pressure, clsUnits.eLimit.Surface)
                        _CustomAxisLabel.AxisValue = _dP
                        _i += 1
                    Else
                        _CustomAxisLabel.Name = (_i * _diagramm.AxisY.NumericScaleOptions.GridSpacing).ToString
                        _CustomAxisLabel.AxisValue = _i * _diagramm.AxisY.NumericScaleOptions.GridSpacing
                    End If
                    _diagramm.AxisY.CustomLabels.Add(_CustomAxisLabel)

                Next


            Case "US"
                ' pdPInitial is used without conversion here because PolynomD already returned it
                ' in the configured pressure unit.
                _diagramm.AxisY.WholeRange.MaxValue = pdPInitial * 1.1 + 0.1
                _diagramm.AxisY.NumericScaleOptions.GridSpacing = 0.1

                ' make tick marks
                For _i As Double = 0 To (pdPInitial + 0.1) Step _diagramm.AxisY.NumericScaleOptions.GridSpacing
                    _CustomAxisLabel = New CustomAxisLabel()
                    If (_i < _dP) And (_i + _diagramm.AxisY.NumericScaleOptions.GridSpacing > _dP) Then
                        ' Value is to close to the maximum value; so we draw the real value instead
                        _CustomAxisLabel.Name = _dP.ToString("0.00")
                        _CustomAxisLabel.AxisValue = _dP
                        ' Skips the next 0.1 step after the exact _dP label, as in the other US
                        ' branches.
                        _i += _diagramm.AxisY.NumericScaleOptions.GridSpacing
                    Else
                        _CustomAxisLabel.Name = _i.ToString("0.00")
                        _CustomAxisLabel.AxisValue = _i
                    End If

                    _diagramm.AxisY.CustomLabels.Add(_CustomAxisLabel)

                Next

        End Select

    End Sub


End Class
