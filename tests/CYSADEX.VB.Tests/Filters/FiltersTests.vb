Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.FilterExt
Imports CYSADEX.Productgroup.FilterExt.Data
Imports Xunit

Namespace Filters

    ''' <summary>
    ''' Filters through the providers the container registers, on the rows of the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class FiltersTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Filters." & Guid.NewGuid().ToString("N"))
        Private ReadOnly _modules As New List(Of ICysadexModule)
        Private ReadOnly _window As New System.Windows.Forms.Form()

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
            ' The series' page data that earlier tests changed in the program's cache opens anew.
            CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")?.Flush()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _window.Dispose()
            _modules.ForEach(Sub(m) m.Dispose())
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>The series' default data with its product page shown, as the product tree opens it.</summary>
        Private Function Open(Of T)(serie As String) As T
            Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)(serie)
            Dim data = provider.GetDataBySerie(provider.GetDefaultOrderCodeBySerie(serie))
            Dim productModule = provider.GetModulByData(data)
            _modules.Add(productModule)
            _window.Controls.Add(productModule.GetProductPage())
            _window.Show()
            Return DirectCast(data, T)
        End Function

        <Fact>
        Public Sub PocketFilter_PressureDropFollowsTheVolumeFlow()
            Dim data = Open(Of FilterMediaData)("PFC")
            Assert.Equal("PFC-F7-K/592x592", data.OrderCodePresentation)
            ' It opens at its largest volume flow, with the pressure drop of its class's polynomial.
            Assert.Equal(944.44, data.AirVolumeflow, 6)
            Assert.Equal(93.0, data.AirPressureDrop)

            ' Half the volume flow, as the page refreshes the filter after the input.
            data.AirVolumeflow = 472.22
            Dim refresher As New FilterRefresher()
            refresher.RefreshData(data)
            Assert.Equal(36.0, data.AirPressureDrop)

            ' Above the largest volume flow the filter is held at it.
            data.AirVolumeflow = 2000
            refresher.RefreshData(data)
            Assert.Equal(944.44, data.AirVolumeflow, 6)
        End Sub

        ''' <summary>
        ''' The pocket filter's page asks for the volume flow in its unit and range, and 2000 m³/h typed
        ''' and left with Tab gives the pressure drop at it (F7: 44 Pa), and its chart is painted
        ''' again with its point at it.
        ''' </summary>
        <Fact>
        Public Sub PocketFilter_TakesTheVolumeFlowTypedOnItsPage_AndItsChartShowsIt()
            Dim data = Open(Of FilterMediaData)("PFC")
            Dim chart = _window.Controls.Find("chartDiagram", True).OfType(Of DevExpress.XtraCharts.ChartControl)().Single()
            Dim painted As Object = Nothing
            AddHandler chart.Invalidated, Sub() painted = chart.Series("VPoint").DataSource
            Dim input = _window.Controls.Find("airVolumeflowInputControl", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single()
            Assert.Equal({"m³/h", "(0…3400)"}, {"LabelUnit", "LabelRange"}.Select(Function(n) input.Controls.Find(n, True).Single().Text))

            Dim box = input.Controls.Find("TextInput", True).Single().Controls.OfType(Of System.Windows.Forms.ComboBox)().Single()
            box.Focus()
            box.Text = "2000"
            _window.SelectNextControl(box, True, True, True, True)

            Assert.Equal(2000 / 3.6, data.AirVolumeflow, 6)
            Assert.Equal(44.0, data.AirPressureDrop)
            ' The point is drawn in percent of the largest volume flow.
            Assert.Equal(2000 / 3400 * 100, CDbl(Assert.IsType(Of System.Data.DataView)(painted)(0)(0)), 2)
        End Sub

        ''' <summary>
        ''' A media filter's data sheet names the norm of each class whose arrestance precision is
        ''' known: F8 by EN 779, H14/ALC by EN 1822.
        ''' </summary>
        <Fact>
        Public Sub MediaFilter_DataSheetNamesTheNormOfItsClass()
            Dim data As New FilterMediaData()
            For Each expected In {"F8 according to EN 779", "H14/ALC according to EN 1822"}
                data.FilterClass = expected.Split(" "c)(0)
                Dim table As New System.Data.DataTable()
                table.Columns.AddRange({"Parameter", "Value1", "Value2"}.Select(Function(c) New System.Data.DataColumn(c)).ToArray())
                data.FillDataTable(table)
                Assert.Equal(expected, table.Rows(0)("Value1"))
            Next
        End Sub

        <Fact>
        Public Sub Casing_HoldsTheCellsOfItsSize_AndItsDrawingShowsThem()
            Dim data = Open(Of DuctInstallationData)("UCA")
            Assert.Equal("UCA-1SPF-0/1220x610x600/R", data.OrderCodePresentation)
            Assert.Equal({2.0, 1.0, 600.0F}, {data.CellFrameHorizontal, data.CellFrameVertical, data.CasingDepth})

            Dim image = New FilterCasingSchemaPainter(data.CasingDepth, data.CasingBorder, data.EdgeLength, data.Brace, data.CellFrameHorizontal, data.CellFrameVertical, data.HasTopLeftOrigin).DrawLargeImage()
            ' Something is drawn on the empty canvas.
            Dim background = image.GetPixel(0, 0)
            Assert.Contains(Enumerable.Range(0, image.Width).SelectMany(Function(x) {image.GetPixel(x, image.Height \ 2)}), Function(p) p <> background)
        End Sub

        ''' <summary>
        ''' Each volume flow typed on the casing's page and left with Tab is taken, also after 7.2 m³/h
        ''' (2 l/s).
        ''' </summary>
        <Fact>
        Public Sub Casing_TakesEachVolumeFlowTypedOnItsPage()
            Dim data = Open(Of DuctInstallationData)("UCA")
            Dim input = _window.Controls.Find("airVolumeflowInputControl", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single()
            Dim box = input.Controls.Find("TextInput", True).Single().Controls.OfType(Of System.Windows.Forms.ComboBox)().Single()
            For Each typed In {7.2, 3600.0}
                box.Focus()
                box.Text = typed.ToString()
                _window.SelectNextControl(box, True, True, True, True)
                Assert.Equal(typed / 3.6, data.InputAirVolumeFlow.Value, 6)
            Next
        End Sub

        ''' <summary>
        ''' A dimension of the casing's drawing that runs right and up on the screen, as its depth
        ''' does: the arrow at each end points outward with its wings along the line, so nothing is
        ''' drawn past either end (15 pixels beyond each end, on the line, stays white).
        ''' </summary>
        <Fact>
        Public Sub Casing_DimensionRunningRightAndUp_DrawsItsArrowsWithinTheLine()
            Dim model As New CYSADEX.Core.Draw3D.Model3D()
            Dim dimensions As New CYSADEX.Core.Draw3D.ModelGroup3D(model, "Dimensioning", Single.PositiveInfinity)
            dimensions.Add(New CYSADEX.Core.Draw3D.Dimensioning3D(model, New CYSADEX.Core.Draw3D.CoordinateSystem.Point3D(100, 300, 0), New CYSADEX.Core.Draw3D.CoordinateSystem.Point3D(500, 100, 0), New CYSADEX.Core.Draw3D.CoordinateSystem.Point3D(0, 0, 1), New SkiaSharp.SKFont(SkiaSharp.SKTypeface.Default, 12)))
            model.Add(dimensions)

            Using bitmap = model.CreateBitmap(600, 400)
                Assert.Equal(SkiaSharp.SKColors.White, bitmap.GetPixel(86, 306))
                Assert.Equal(SkiaSharp.SKColors.White, bitmap.GetPixel(513, 93))
            End Using
        End Sub

        <Fact>
        Public Sub HepaTerminal_TakesItsLimitsAndItsFilterElementFromItsSize()
            Dim data = Open(Of HEPAFilterData)("TFP")
            Assert.Equal("TFP-P-DLQL-H/625x250x300", data.OrderCodePresentation)
            Assert.Equal("610x610x78", data.NominalsizeFilterelement)
            Assert.Equal({42.0, 250.0}, {data.Vmin, data.Vmax})
        End Sub

        ''' <summary>
        ''' Unticking MFP while it is the only pre-filter series ticked leaves it ticked, and its filter
        ''' class and construction stay ticked and usable, and are what the list's filter holds.
        ''' </summary>
        <Fact>
        Public Sub PreFilter_UntickingItsOnlySeries_KeepsItsClassAndConstruction()
            Dim ordercode = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Service.IOCService)().GetOrdercode("TFP")
            Dim business As New CYSADEX.Business.Product.ObjectSelectors.ListFilterFilterMediaBase(ordercode, Nothing, Nothing, Nothing)
            ' The list's filter of a unit that takes a pre filter (series 1217 or 1218 with option 01/01 "PM"), whose rows don't ship.
            business.GetType().GetField("_canHavePreFilter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(business, True)
            Using view As New CYSADEX.Presentation.Product.Views.ProductResultListFilterNEWView()
                view.SetViewModel(New CYSADEX.Presentation.Product.ViewModels.ProductResultListFilterFilterViewModel(business))
                Dim preFilter = view.Controls.Find("productResultListFilterPreFilterView1", True).Single()
                Dim box = Function(name As String) DirectCast(preFilter.Controls.Find(name, True).Single(), DevExpress.XtraEditors.CheckEdit)
                box("checkEditSeriesMFP").Checked = False

                Assert.True(box("checkEditSeriesMFP").Checked)
                Assert.True(box("checkEditFilterClassePM1_65").Checked AndAlso box("checkEditFilterClassePM1_65").Enabled)
                Assert.True(box("checkEditConstructionGAL").Checked AndAlso box("checkEditConstructionSTA").Enabled)
                Assert.Equal({"MFP-2014"}, business.AllowedPreFilterSeries)
                Assert.Equal({"ePM1-65%"}, business.AllowedPreFilterFilterClasses)
                Assert.Equal({"GAL"}, business.AllowedPreFilterConstructions)
            End Using
        End Sub

        ''' <summary>Ticking the single row arrangement is one change of the filter terminal's input.</summary>
        <Fact>
        Public Sub HepaTerminal_SingleRowTicked_IsOneChange()
            Open(Of HEPAFilterData)("TFP")
            Dim box = DirectCast(_window.Controls.Find("cbSingleRow", True).Single(), DevExpress.XtraEditors.CheckEdit)
            Dim input As System.Windows.Forms.Control = box
            Do
                input = input.Parent
            Loop Until TypeOf input Is HEPAFilterInputControl
            Dim changes = 0
            AddHandler DirectCast(input, HEPAFilterInputControl).HEPAFilteInputDataChanged, Sub() changes += 1
            box.Checked = True
            Assert.Equal(1, changes)
        End Sub

        ''' <summary>
        ''' Under imperial units the special dimension filter's permeability diagram, which has no
        ''' unit to convert, tops its typical curve's last point (120 %) by 0.1.
        ''' </summary>
        <Fact>
        Public Sub SpecialDimension_UnderImperialUnits_PermeabilityAxisHoldsItsCurve()
            Dim settings = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            settings.GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnits = "Imperial/USA units"
            settings.Save(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)()
            Using diagram As New SpecialDimensionFilterDiagramm()
                diagram.SetDataDiagramm(1000, 800, 2.0)
                Dim chart = DirectCast(diagram.Controls.Find("ChartdpDiagramm", True).Single(), DevExpress.XtraCharts.ChartControl)
                Dim curve = DirectCast(chart.Series("Polynom").DataSource, System.Data.DataView)
                Assert.Equal(CDbl(curve(curve.Count - 1)("y")) + 0.1, CDbl(DirectCast(chart.Diagram, DevExpress.XtraCharts.XYDiagram).AxisY.WholeRange.MaxValue), 6)
            End Using
        End Sub

    End Class

End Namespace
