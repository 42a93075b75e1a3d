Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Jalousie.Data
Imports Xunit

Namespace Jalousies

    ''' <summary>
    ''' The weather grille through the provider the container registers, on the rows of the shipped
    ''' database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class WeatherGrilleTests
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
        Public Sub WeatherGrille_OpensOnItsSizeGrid_WithTheResultsOfTheDefaultVelocity()
            Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)("WG")
            Dim data = DirectCast(provider.GetDataBySerie(provider.GetDefaultOrderCodeBySerie("WG")), WeatherGridData)
            _module = provider.GetModulByData(data)
            _window.Controls.Add(_module.GetProductPage())
            _window.Show()

            Assert.Equal("WG-0-2/1000x1000", data.OrderCodePresentation)
            Assert.Equal("WG A", data.CoefficientVariant)
            ' 1.2 m/s on the free area of 0.913 m² that eleven openings of 83 mm leave in 1000 x 1000 mm.
            Assert.Equal(1095.6, data.AirVolumeflow.Value, 6)
            Assert.Equal(7.49, data.AirPressureDrop.Value, 2)
            Assert.Equal(32.59, data.SoundPowerLevel.Value, 2)
            Assert.Equal(16.0, data.Weight.Value)
        End Sub

        <Fact>
        Public Sub FreeArea_CountsTheSlatsOfTheHeight_AndLosesTheMullionOfASplitGrille()
            Assert.Equal(0.913, WeatherGridTechnicalData.CalculateFaceArea(1000, 1000, 82.5, SplitDirection.None), 6)
            ' 400 mm hold four whole pitches of 82.5 mm, which leave three openings.
            Assert.Equal(0.083 * 3 * 0.6, WeatherGridTechnicalData.CalculateFaceArea(600, 400, 82.5, SplitDirection.None), 6)
            ' A grille split in width loses the 100 mm between its two halves.
            Assert.Equal(0.913 * 2.0, WeatherGridTechnicalData.CalculateFaceArea(2100, 1000, 82.5, SplitDirection.Width), 6)
            ' Split in height, the 100 mm come off the height: nine openings over the full width.
            Assert.Equal(0.083 * 9 * 2.1, WeatherGridTechnicalData.CalculateFaceArea(2100, 1000, 82.5, SplitDirection.Height), 6)
        End Sub

        ''' <summary>
        ''' A special size wider than the widest grille is split in two, and its velocity is taken over
        ''' the free area of both halves.
        ''' </summary>
        <Fact>
        Public Sub SpecialSize_SplitInWidth_GivesTheVelocityOfBothHalves()
            Dim controller = New WeatherGridTechnicalDataController(1000, "WG A", "WG")
            controller.AddSpecialSize(2100, 1000)
            Dim cell = controller.GetTechnicalData(2100, 1000)

            Assert.Equal(SplitDirection.Width, cell.Splitting)
            Assert.Equal(1000 / (0.913 * 2.0 * 1000), cell.DuctVelocity, 6)
        End Sub

    End Class

End Namespace
