Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.NozzleTube.Data
Imports Xunit

Namespace NozzleTubes

    ''' <summary>
    ''' The nozzle tube diffuser through the provider the container registers, on the rows of the
    ''' shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class NozzleTubeTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.NozzleTubes." & Guid.NewGuid().ToString("N"))
        Private ReadOnly _window As New System.Windows.Forms.Form()
        Private _module As ICysadexModule

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _window.Dispose()
            _module?.Dispose()
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        <Fact>
        Public Sub NozzleTube_OpensWithTheRoomOfItsRows_AndItsPressureDropFollowsTheAirFlow()
            Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)("NozzleTubeDiffuser")
            Dim data = DirectCast(provider.GetDataBySerie(provider.GetDefaultOrderCodeBySerie("DR")), NozzleTubeDiffuserData)
            _module = provider.GetModulByData(data)
            _window.Controls.Add(_module.GetProductPage())
            _window.Show()

            Assert.Equal("DR-0-01-2-2/315x3000x100/0/0/0", data.OrderCodeLeftNozzleTube.CurrentPresentation)
            Assert.Equal({20.0, 30.0, 7.0, 2.0}, {data.RoomSide1.Value, data.RoomSide2.Value, data.RoomHeight.Value, data.NumberOfOutlets.Value})
            ' The page shows the results of its left tube for the room's default air flow (500 m³/h).
            Assert.Equal(6.36, data.AirPressureDrop, 2)
            Assert.Equal(25.79, data.LWA, 2)

            ' Twice the air flow through the same nozzles: four times the pressure drop.
            data.VRoom.Value = 2 * data.VRoom.Value
            Dim calculator = data.GetCalculator(0)
            Assert.Equal(4 * 6.36052, calculator.Druckabfall, 3)
            Assert.Equal(37.52, calculator.Schallleistungspegel, 2)
        End Sub

        ''' <summary>
        ''' The page stores the air velocity its left tube shows (two decimals, "&lt; 0.1" as 0.1) as
        ''' that number, whatever the decimal separator of the culture it runs under.
        ''' </summary>
        <Fact>
        Public Sub Page_StoresTheAirVelocityItsLeftTubeShows()
            Dim culture = Threading.Thread.CurrentThread.CurrentCulture
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Try
                Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)("NozzleTubeDiffuser")
                Dim data = DirectCast(provider.GetDataBySerie(provider.GetDefaultOrderCodeBySerie("DR")), NozzleTubeDiffuserData)
                _module = provider.GetModulByData(data)
                _window.Controls.Add(_module.GetProductPage())
                _window.Show()

                Dim shown = Math.Max(Math.Round(data.GetCalculator(0).VH1, 2), 0.1)
                Assert.Equal(shown, data.AirVelocity, 6)
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
        End Sub

        ''' <summary>
        ''' Supply air 4 K warmer than the exhaust (heating) gives a room air velocity below that of
        ''' supply air 4 K cooler: the part the temperature difference drives is taken off instead of
        ''' added.
        ''' </summary>
        <Fact>
        Public Sub Heating_GivesTheRoomAirVelocity_BelowThatOfCooling()
            Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)("NozzleTubeDiffuser")
            Dim data = DirectCast(provider.GetDataBySerie(provider.GetDefaultOrderCodeBySerie("DR")), NozzleTubeDiffuserData)

            Assert.Equal({24.0, 20.0}, {data.tAL.Value, data.tZL.Value})
            Dim cooling = data.GetCalculator(0).VH1
            data.tZL.Value = 28
            Dim heating = data.GetCalculator(0).VH1

            Assert.False(Double.IsNaN(heating))
            Assert.True(heating < cooling, $"{heating} {cooling}")
        End Sub

        ''' <summary>
        ''' Four times the room's default air flow enters the tube faster than 2.6 m/s: the comfort
        ''' indicator of the duct inlet velocity leaves green and its value falls below the full 100.
        ''' </summary>
        <Fact>
        Public Sub AFastDuctInlet_LowersItsComfortValue()
            Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)("NozzleTubeDiffuser")
            Dim data = DirectCast(provider.GetDataBySerie(provider.GetDefaultOrderCodeBySerie("DR")), NozzleTubeDiffuserData)
            data.VRoom.Value = 4 * data.VRoom.Value

            Dim calculator = data.GetCalculator(0)
            Dim indicator = calculator.GetIndicator
            Assert.True(calculator.KanalGeschwindigkeit > 2.6, calculator.KanalGeschwindigkeit.ToString())
            Assert.NotEqual(System.Drawing.Color.DarkGreen, indicator.Kanaleintrittsgeschwindigkeit_Color)
            Assert.InRange(indicator.Kanaleintrittsgeschwindigkeit_Value, 10, 99)
        End Sub

        ''' <summary>
        ''' Three tubes with one outer row beside two inner rows share the room's air flow in
        ''' proportion to their nozzles, so the flows of the tubes add up to the room's; the
        ''' diameter ranges from the smallest tube of the table (250) to the largest (500).
        ''' </summary>
        <Fact>
        Public Sub ThreeTubes_ShareTheRoomAirFlow_AndTheDiameterRangesOverTheTable()
            Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)("NozzleTubeDiffuser")
            Dim data = DirectCast(provider.GetDataBySerie(provider.GetDefaultOrderCodeBySerie("DR")), NozzleTubeDiffuserData)

            Assert.Equal({0.25, 0.5}, {data.Diameter.MinValue, data.Diameter.MaxValue})

            data.NumberOfOutlets.Value = 3
            data.RowsOuter.Value = 1
            Dim flows = {NozzleTubeDiffuserData.CalculatorSide.Left, NozzleTubeDiffuserData.CalculatorSide.Middle, NozzleTubeDiffuserData.CalculatorSide.Right}.Select(Function(side) data.GetCalculator(side).Volumenstrom).ToList()
            Assert.Equal({3.0, 2.0, 1.0}, {data.NumberOfOutlets.Value, data.RowsInner.Value, data.RowsOuter.Value})
            Assert.Equal(data.VRoom.Value, flows.Sum(), 6)
            Assert.True(flows(1) > flows(0), String.Join(" ", flows))
        End Sub

        ''' <summary>
        ''' DR's Drawing tab, opened on the page the product tree shows, says that there is no drawing
        ''' for it: the VDI library has no builder for nozzle tubes.
        ''' </summary>
        <Fact>
        Public Sub DrawingTab_SaysThatThereIsNoDrawing()
            Using form As New CYSADEX.Application.Forms.MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of CYSADEX.Application.Controls.ProductTree.ProductTree)().Single().ActivateNode("DR")
                Dim tabs = form.Controls.Find("tabControl", True).OfType(Of DevExpress.XtraTab.XtraTabControl)().Single()
                tabs.SelectedTab = tabs.TabPages.Cast(Of System.Windows.Forms.TabPage)().Single(Function(p) p.Name = "vdiTabPage")
                Dim viewer = form.Controls.Find("vdiGroupControl", True).Single()
                Assert.Equal("No drawing available for this product", viewer.Controls.OfType(Of DevExpress.XtraEditors.LabelControl)().Single().Text)
            End Using
        End Sub

        ''' <summary>
        ''' DR added to the project with the action button: each of its tubes, opened from the project
        ''' tree as a double click opens it, shows the buttons of its order code, also once the
        ''' project is saved and opened again.
        ''' </summary>
        <Fact>
        Public Sub TheTubesOfAnAddedPosition_OpenWithTheirOrderCode()
            Dim projectFile = Path.Combine(_settingsHome, "tubes.txpx")
            Dim projects = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()
            Using form As New CYSADEX.Application.Forms.MainForm(), closer As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                ' The message that the project opens without prices is answered with OK.
                AddHandler closer.Tick, Sub() System.Windows.Forms.Application.OpenForms.OfType(Of System.Windows.Forms.Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList().ForEach(Sub(box) box.DialogResult = System.Windows.Forms.DialogResult.OK)
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of CYSADEX.Application.Controls.ProductTree.ProductTree)().Single().ActivateNode("DR")
                Dim panel = form.Controls.Find("productPanel", True).Single()
                DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()

                For Each reopened In {False, True}
                    If reopened Then
                        projects.SaveProject(New FileInfo(projectFile))
                        GetType(CYSADEX.Application.Forms.MainForm).GetMethod("ShowProject", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {GetType(String), GetType(Boolean)}, Nothing).Invoke(form, {projectFile, False})
                    End If
                    Dim explorer = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
                    Dim tubes = projects.GetProjectItem().Items.Cast(Of CYSADEX.Core.Model.Projects.AbstractItem)().Single().Items.OfType(Of CYSADEX.Core.Model.Projects.ProductSubItem)().ToList()
                    Assert.Equal(2, tubes.Count)
                    For Each tube In tubes
                        explorer.FocusedNode = explorer.Nodes(0)
                        explorer.FocusedNode = explorer.FindNode(Function(n) tube.Id.Equals(n.Tag))
                        Dim buttons = form.Controls.Find("pnlOrdercode", True).Single().Controls.OfType(Of DevExpress.XtraEditors.SimpleButton)().Where(Function(b) b.Visible).OrderBy(Function(b) b.Left)
                        Assert.Equal({"DR-0-01-2-2", "315x3000x100", "0", "0", "0"}, buttons.Select(Function(b) b.Text))
                    Next
                Next
            End Using
        End Sub

    End Class

End Namespace
