Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.FireDampersEU.Data
Imports Xunit

Namespace FireDampers

    ''' <summary>
    ''' Fire and smoke-extract dampers through the providers the container registers, on the rows
    ''' of the shipped database; the settings go to a folder of the test's own.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class FireDampersTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.FireDampers." & Guid.NewGuid().ToString("N"))
        Private ReadOnly _modules As New List(Of ICysadexModule)

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _modules.ForEach(Sub(m) m.Dispose())
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>The series' default data with its product page open, as the product tree opens it.</summary>
        Private Function Open(plugIn As String, serie As String) As DampersEUData
            Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)(plugIn)
            Dim data = DirectCast(provider.GetDataBySerie(provider.GetDefaultOrderCodeBySerie(serie)), DampersEUData)
            Dim productModule = provider.GetModulByData(data)
            _modules.Add(productModule)
            Assert.NotNull(productModule.GetProductPage())
            Return data
        End Function

        <Fact>
        Public Sub FkEu_OpensOnItsSizeGrid_AndTheTypedVolumeFlowAndTheChosenWidthGiveTheResults()
            Dim data = Open("FireDampersEU", "FK-EU")
            Assert.Equal("FK-EU-0/400x300x500/0/00/Z01", data.OrderCodePresentation)
            ' The default upstream velocity of 5 m/s on 400 x 300 mm.
            Assert.Equal(600.0, data.VolumeflowEU, 6)
            Assert.Equal(6.69, data.PressureDropResult, 2)
            Assert.Equal(32.35, data.SoundPowerLevelResult, 2)
            Assert.Equal(12.1, data.WeightResult, 6)

            data.VolumeflowEU = 900
            Assert.Equal(7.5, data.UpstreamVelocity, 6)
            Assert.Equal(15.06, data.PressureDropResult, 2)
            Assert.Equal(44.44, data.SoundPowerLevelResult, 2)

            ' As the option dialog hands its choice back to the order code.
            Dim service = OCService.GetInstance()
            Dim choice = DirectCast(DirectCast(data.NewOrdercode, ICloneable).Clone(), IOrderCode)
            choice.GetPart("03").GetOption("01").SetCurrent("600")
            service.SetState(data.NewOrdercode, service.GetState(choice))
            Assert.Equal("FK-EU-0/600x300x500/0/00/Z01", data.OrderCodePresentation)
            Assert.Equal(15.1, data.WeightResult, 6)
            Assert.Equal(5.09, data.PressureDropResult, 2)
        End Sub

        ''' <summary>
        ''' FK-EU's specification serves each section under its own title; its order-code options
        ''' are the variants.
        ''' </summary>
        <Fact>
        Public Sub FkEuSpecification_ServesTheVariantsUnderTheirTitle()
            Dim data = Open("FireDampersEU", "FK-EU")
            Dim service = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)("FireDampersEU")
            Dim specification = service.GetSpecification(data, Nothing)

            Assert.Equal({"Accessories:", "VARIANTS:", "FINISH:"}, {specification.AccessoriesTitle, specification.VariantsTitle, specification.FinishTitle})
            Assert.Contains("Lip seal", service.GetVariantsText(data))
        End Sub

        ''' <summary>Result fields given to the acoustic data on FK-EU's page show their values in a table among its results.</summary>
        <Fact>
        Public Sub AcousticData_ShowsTheResultFieldsItIsGiven()
            Open("FireDampersEU", "FK-EU")
            Dim acoustics = Descendants(_modules.Last().GetProductPage()).OfType(Of CYSADEX.Productgroup.FireDampersEU.AcousticDataCtrl)().Single()
            acoustics.OutputFields = New List(Of CYSADEX.Core.Forms.Controls.AcousticDataControlOutput) From {
                New CYSADEX.Core.Forms.Controls.AcousticDataControlOutput("L\WNC", "0", Tools.Interchange.clsUnits.eUnit.eUnitSchalleistungskorrektur, Nothing)}
            acoustics.OutputValues = {"23"}
            Dim result = DirectCast(Descendants(acoustics).Single(Function(c) c.Name = "Result"), CYSADEX.Core.Forms.Controls.ResultFields)
            Assert.Equal("tlpResults", result.Parent.Name)
            Assert.Equal("23", result.ValueLabel(0).Text)
        End Sub

        <Fact>
        Public Sub SizeGrid_TakesSpecialSizesInsideTheStandardSizesOnly_AndInterpolatesTheirWeight()
            Dim data = Open("FireDampersEU", "FK-EU")
            Dim controller As New FireDamperTechnicalDataController(DirectCast(data, RectangularDampersData))

            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() controller.AddSpecialSize(150, 300))
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() controller.AddSpecialSize(400, 650))
            controller.AddSpecialSize(410, 320)
            Assert.True(controller.HasSize(410, 320))
            ' Between the weights of 400/450 x 300/350 mm: 12.1, 12.9 and 12.9, 13.7 kg.
            Assert.Equal(12.58, controller.GetTechnicalData(410, 320).Weight, 6)
        End Sub

        <Fact>
        Public Sub SmokeExtractDamper_GivesTheOctaveBandsOfItsAcousticChart()
            Dim data = Open("SmokeExtractDampers", "EK-EU")
            Assert.Equal("SmokeExtractDampers", data.PlugInName)
            Assert.Equal("EK-EU/0/400x300x600/00/B24", data.OrderCodePresentation)
            Assert.Equal(14.04, data.SoundPowerLevelResult, 2)
            ' One level per octave band, 63 Hz to 8 kHz, falling with the coefficients of the bands.
            Assert.Equal({16.03, 15.03, 13.03, 11.03, 9.03, 6.03, 2.03, -3.97}, data.GeneratedOctave.Select(Function(l) Math.Round(l, 2)).ToArray())
        End Sub

        <Fact>
        Public Sub CircularDamper_HasAGridOfDiameters()
            Dim data = Open("FireDampersEU", "FKR-EU")
            Dim controller As New FireDamperTechnicalDataController(DirectCast(data, CircularFireDampersData))
            Assert.Equal("FKR-EU/200/0/00/Z01", data.OrderCodePresentation)
            Assert.Equal(4.7, data.WeightResult, 6)
            ' One row per diameter, in a single column.
            Assert.Equal(8, controller.PresentationData.Count)
            Assert.Equal(1, controller.PresentationData(0).Count)
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() controller.AddSpecialSize(90))
        End Sub


        ''' <summary>
        ''' A volume flow typed on FKR-EU's page reaches the results of the diameter chosen in its grid
        ''' (DN400: 8.0 m/s at 3600 m³/h, 89.3 m/s at 40000 m³/h), without another row being clicked.
        ''' </summary>
        <Fact>
        Public Sub CircularDamperPage_ResultsFollowTheTypedVolumeFlow()
            Using form As New CYSADEX.Application.Forms.MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of CYSADEX.Application.Controls.ProductTree.ProductTree)().Single().ActivateNode("FKR-EU")
                ' The page shows its grid on the result page chosen after the window's next layout.
                System.Windows.Forms.Application.DoEvents()
                Dim flow = DirectCast(form.Controls.Find("iptVolumeflow", True).Single(), CYSADEX.Core.Forms.InputControl).TextInput
                Dim velocity = form.Controls.Find("txtUpstreamVelocityResult", True).Single()
                flow.Text = "3600"
                flow.DoValidate()
                Dim grid = DirectCast(form.Controls.Find("gridTechnicalData", True).Single(), DevExpress.XtraGrid.GridControl)
                DirectCast(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView).FocusedRowHandle = 6
                Assert.Equal("8.0", velocity.Text)

                flow.Text = "40000"
                flow.DoValidate()
                Assert.Equal("89.3", velocity.Text)
            End Using
        End Sub

        ''' <summary>File > Options shows the fire dampers' page with the limits of its first series.</summary>
        <Fact>
        Public Sub SettingsPage_ShowsTheLimitsOfItsSeries()
            Dim controller = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsController)("SettingsFireDampersEU")
            Assert.Equal("Settings_FireDampersEU", controller.SettingsName)
            Dim fields = Descendants(controller.SettingsControl).ToList()
            Assert.Equal("FK-EU", fields.OfType(Of DevExpress.XtraEditors.ComboBoxEdit)().First().Text)
            Assert.Equal({"0.0", "12.0", "5.0", "0", "60", "0", "60", "500", "35000"}, fields.OfType(Of CYSADEX.Core.Forms.InputControl)().Select(Function(f) f.TextInput.Text))
        End Sub

        ''' <summary>A limit typed on the options page goes back to its default with the page's Default button.</summary>
        <Fact>
        Public Sub SettingsPage_DefaultButtonGivesBackTheLimitsAfterAnEdit()
            Dim controller = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsController)("SettingsFireDampersEU")
            Dim fields = Descendants(controller.SettingsControl).ToList()
            Dim velocityMax = fields.OfType(Of CYSADEX.Core.Forms.InputControl)().ElementAt(1)
            velocityMax.TextInput.Text = "20"
            velocityMax.TextInput.DoValidate()
            Assert.Equal(20.0, DirectCast(controller.Data, SettingsData).SettingsSets(eFireDampersSerie.FK_EU).UpstreamVelocityMax)
            fields.OfType(Of DevExpress.XtraEditors.SimpleButton)().Single().PerformClick()
            Assert.Equal("12.0", velocityMax.TextInput.Text)
        End Sub

        ''' <summary>
        ''' Under Imperial units an FK-EU cell at 13 m/s, above the series' 12 m/s, still notes that a
        ''' damper without spring return actuator takes at most 8 m/s (1575 fpm).
        ''' </summary>
        <Fact>
        Public Sub SizeGrid_UnderImperialUnits_NotesTheVelocityLimitWithoutActuator()
            Dim settings = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            settings.GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnits = "Imperial/USA units"
            settings.Save(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)()
            Dim data = Open("FireDampersEU", "FK-EU")
            Dim controller As New FireDamperTechnicalDataController(DirectCast(data, RectangularDampersData))
            controller.SetVolumeflow(1560)
            Dim cell = controller.PresentationData.SelectMany(Function(r) r.Cast(Of IFireDamperTechnicalDataGridPresentation)()).Single(Function(c) c.TechnicalData Is controller.GetTechnicalData(400, 300))
            Assert.Equal(13.0, cell.TechnicalData.UpStreamVelocity, 6)
            Assert.Contains("FireDamperUpstreamVelocityMax8WithoutSpringReturnActuatorWarning", cell.UpstreamVelocityWarningMessages)
        End Sub

        Private Shared Function Descendants(parent As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
            Return parent.Controls.Cast(Of System.Windows.Forms.Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
