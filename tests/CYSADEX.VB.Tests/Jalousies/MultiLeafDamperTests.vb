Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Jalousie.Data
Imports Xunit

Namespace Jalousies

    ''' <summary>
    ''' The low-leakage multi-leaf damper JZ-luftdicht through the provider the container registers,
    ''' on the rows of the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class MultiLeafDamperTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Jalousies." & Guid.NewGuid().ToString("N"))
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
        Public Sub MultiLeafDamper_OpensOnItsSizeGrid_WithTheResultsOfTheDefaultVelocity()
            Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)("JZ-luftdicht")
            Dim data = DirectCast(provider.GetDataBySerie(provider.GetDefaultOrderCodeBySerie("JZ-luftdicht")), JalousieData)
            _module = provider.GetModulByData(data)
            _window.Controls.Add(_module.GetProductPage())
            _window.Show()

            Assert.Equal("JZ-LL/600x540/0", data.OrderCodePresentation)
            Assert.Equal("JZ-LL", data.OCVariant)
            ' The default 1.194 m/s on the 600 x 540 mm face, in l/s; over the free area of three
            ' blades of 165 mm the velocity is higher.
            Assert.Equal(1.1940298507462688 * 0.6 * 0.54 * 1000, data.AirVolumeflow.Value, 6)
            Dim velocity = data.AirVolumeflow.Value / (0.6 * 3 * 0.165 * 1000)
            Assert.Equal(velocity, data.AirVelocity.Value, 6)
            ' Open blades count as 10° at 0.7 of the drop: ζ = 0.7 · (K1 + K2 · e^(K3 · 10)) of the JZ-LL coefficients.
            Assert.Equal(0.7 * (0.3 + 0.5 * Math.Exp(1.8)) * 1.2 / 2 * velocity ^ 2, data.AirPressureDrop.Value, 6)
            Assert.Equal({3, 12, 5}, {data.Lamellar, CInt(data.Weight.Value), CInt(data.Drehmoment)})
        End Sub

        <Fact>
        Public Sub FreeArea_CountsTheBlades_ShorterForAluminium_AndLosesTheMullionOfASplitDamper()
            Assert.Equal(0.6 * 3 * 0.165, JalousieTechnicalData.CalculateFaceArea(600, 540, SplitDirection.None, 3, "JZ-LL"), 6)
            Assert.Equal(0.6 * 3 * 0.1, JalousieTechnicalData.CalculateFaceArea(600, 540, SplitDirection.None, 3, "JZ-LL-AL"), 6)
            Assert.Equal(2.05 * 6 * 0.165, JalousieTechnicalData.CalculateFaceArea(2200, 1035, SplitDirection.Width, 6, "JZ-LL"), 6)
            Assert.Equal(0.6 * 6 * 0.165 * 2, JalousieTechnicalData.CalculateFaceArea(600, 1035, SplitDirection.Height, 6, "JZ-LL"), 6)
            ' Above 4 m² the damper is split along its longer side.
            Assert.Equal(SplitDirection.Height, JalousieTechnicalData.CalculateSplitting(1800, 2400, 2000, 2500, True))
            Assert.Equal(SplitDirection.Width, JalousieTechnicalData.CalculateSplitting(2100, 2000, 2200, 2500, True))
        End Sub

        ''' <summary>
        ''' A special size wider than the widest damper is split beside a mullion, and its velocity is
        ''' taken over the blades of both halves. Built with closed blades, a cell takes its sound power
        ''' from its pressure drop, as a cell turned to 90° does.
        ''' </summary>
        <Fact>
        Public Sub SpecialSize_SplitAndClosed_GivesTheVelocityOfItsFreeArea_AndTheSoundOfItsPressureDrop()
            Dim controller = New JalousieTechnicalDataController(1000, 90, JZConstructionType.A, "JZ-LL")
            controller.AddSpecialSize(2200, 540)
            Dim cell = controller.GetTechnicalData(2200, 540)

            Assert.Equal(SplitDirection.Width, cell.Splitting)
            Assert.Equal(1000 / (2.05 * cell.NumberOfBlades * 0.165 * 1000), cell.DuctVelocity, 6)
            Dim soundBuiltClosed = cell.SoundPowerLevel
            controller.SetAngle(90)
            Assert.Equal(cell.SoundPowerLevel, soundBuiltClosed, 6)
        End Sub


        ''' <summary>
        ''' File > Options shows the page of the multi-leaf dampers and weather louvres: the limits and
        ''' default velocity of the series chosen (the page offers the weather grilles and the 2014
        ''' dampers).
        ''' </summary>
        <Fact>
        Public Sub SettingsPage_ShowsTheLimitsOfTheSeriesChosen()
            Dim controller = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsController)("SettingsJalousie")
            Assert.Equal("Settings_Jalousie", controller.SettingsName)
            Dim page = controller.SettingsControl
            Dim series = DirectCast(page.Controls.Find("cboSerie", True).Single(), DevExpress.XtraEditors.ComboBoxEdit)
            Assert.Equal("10.00", Field(page, "iptUpstreamVelocityMax"))
            ' Picked in the list, as the user picks it.
            Dim list = series.Controls.OfType(Of System.Windows.Forms.ComboBox)().Single()
            list.SelectedIndex = series.Properties.Items.Cast(Of CYSADEX.Productgroup.Jalousie.FormattedEnumValue(Of eJalousieSeries))().ToList().FindIndex(Function(i) i.Value = eJalousieSeries.JZ_2014)
            Assert.Equal("8.00", Field(page, "iptUpstreamVelocityMax"))
            Assert.Equal("1.19", Field(page, "iptUpstreamVelocityDef"))
        End Sub

        Private Shared Function Field(page As System.Windows.Forms.Control, name As String) As String
            Return DirectCast(page.Controls.Find(name, True).Single(), CYSADEX.Core.Forms.InputControl).TextInput.Text
        End Function

    End Class

End Namespace
