Imports System.IO
Imports CYSADEX.Application.API.GenericSilencers
Imports CYSADEX.Application.API.Silencers
Imports Xunit

Namespace Silencers

    ''' <summary>
    ''' The silencer calculation API over the generic products (046), as another program calls it:
    ''' Init on the folder of the program's files, then the calculations on the generic splitter
    ''' silencers MS-2014 and XS-2014 of the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class GenericSilencersServiceTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.GenericSilencerApi." & Guid.NewGuid().ToString("N"))
        Private ReadOnly _currentDirectory As String = Directory.GetCurrentDirectory()
        Private ReadOnly _service As ISilencersService = New GenericSilencersService()

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            _service.Init(AppDomain.CurrentDomain.BaseDirectory)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Directory.SetCurrentDirectory(_currentDirectory)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>
        ''' Two generic splitter silencers by their order codes (the series found by the code's
        ''' letters, MS and XS): pressure drop, slot velocity, the eight insertion loss bands, the
        ''' sound power, then thickness, splitters, height, length, width and weight. A silencer
        ''' with casing is delivered as one unit.
        ''' </summary>
        <Fact>
        Public Sub Api_ComputesTwoGenericSilencersByOrderCode_EachDeliveredAsOneUnit()
            Dim message As String = Nothing
            Dim ms = _service.GetSpecificSilencerByOrderCode("MS-F/1200x600x1500/4x200/P", Double.NaN, Double.NaN, 3600, message)
            Dim xs = _service.GetSpecificSilencerByOrderCode("XS-L/1800x900x1500/6x200/W", Double.NaN, Double.NaN, 3600, message)

            Assert.Null(message)
            Assert.Equal({12.5, 4.17, 9.0, 16.5, 30.0, 45.0, 50.0, 45.0, 33.0, 24.0, 20.0}, ms.Take(11))
            Assert.Equal({200.0, 4, 600, 1500, 1200, 107}, ms.Skip(19))
            Assert.Equal({2.4, 1.85}, xs.Take(2))
            Assert.Equal({200.0, 6, 900, 1500, 1800, 168}, xs.Skip(19))
            Assert.Equal(107.0, _service.CalculateWeight("MS200", 200, 100, 4, 1200, 600, 1500, False, False, False))

            Dim codes As String() = Nothing, amounts As Integer() = Nothing, accessories As String() = Nothing, accessoryAmounts As Integer() = Nothing
#Disable Warning BC40000
            Assert.True(_service.TryGetSplitOrdercodes("XS-L/1800x900x1500/6x200/W", Double.NaN, Double.NaN, codes, amounts, accessories, accessoryAmounts))
#Enable Warning BC40000
            Assert.Equal({"XS-L/1800x900x1500/6x200/W"}, codes)
            Assert.Equal({1}, amounts)
            Assert.Empty(accessories)
        End Sub

        ''' <summary>
        ''' The slot width sets the number of splitters across the width (600 mm with 200 mm
        ''' splitters and 100 mm slots: two), and the pressure drop goes with the square of the
        ''' volume flow.
        ''' </summary>
        <Fact>
        Public Sub PressureDrop_RisesWithTheVolumeFlow()
            Dim atHalf = _service.CalculateAirPressureDrop("MS-2014", 1800, 200, 100, 600, 600, 1000)
            Dim atFull = _service.CalculateAirPressureDrop("MS-2014", 3600, 200, 100, 600, 600, 1000)

            Assert.Equal(11.5, atHalf)
            Assert.Equal(45.9, atFull)
            Assert.Equal(183.7, _service.CalculateAirPressureDrop("MS-2014", 7200, 200, 100, 600, 600, 1000))
        End Sub

        ''' <summary>
        ''' The volume flow for a slot velocity is the one that gives it: 5 m/s through two 100 mm
        ''' slots 600 mm high (0.12 m²) is 2160 m³/h, twice that at 10 m/s.
        ''' </summary>
        <Fact>
        Public Sub TheVolumeFlow_GivesTheSlotVelocityAsked()
            Assert.Equal(5.0, _service.CalulateAirVelocity("MS-2014", 2160, 100, 2, 600, 600))
            Assert.Equal(2160, _service.CalulateAirVolumeFlow("MS-2014", 5, 100, 2, 600, 600), 6)
            Assert.Equal(4320, _service.CalulateAirVolumeFlow("MS-2014", 10, 100, 2, 600, 600), 6)
        End Sub

        ''' <summary>
        ''' Thicker splitters damp the low octaves more, up to the 50 dB cap; at 2 kHz and above
        ''' both thicknesses damp alike. Slot width 100 mm, length 1500 mm.
        ''' </summary>
        <Fact>
        Public Sub InsertionLoss_PerOctave_ForTwoSplitterThicknesses()
            Assert.Equal({4.5, 9.0, 19.5, 37.5, 49.5, 45.0, 33.0, 24.0}, _service.CalulateInsertionLoss("MS-2014", 100, 100, 1500))
            Assert.Equal({9.0, 16.5, 30.0, 45.0, 50.0, 45.0, 33.0, 24.0}, _service.CalulateInsertionLoss("MS-2014", 200, 100, 1500))
        End Sub

        ''' <summary>
        ''' A surface the splitter codes do not know (G) matches none of their patterns: no product,
        ''' the message, and no parts.
        ''' </summary>
        <Fact>
        Public Sub AnOrderCodeTheSplitterPatternsRefuse_GivesNoProduct()
            Dim message As String = Nothing
            Dim codes As String() = {"old"}, amounts As Integer() = Nothing, accessories As String() = Nothing, accessoryAmounts As Integer() = Nothing

            Assert.Null(_service.GetSpecificSilencerByOrderCode("MS-G/1200x600x1500/4x200/P", Double.NaN, Double.NaN, 3600, message))
            Assert.Equal("Failed to initialize product", message)
#Disable Warning BC40000
            Assert.False(_service.TryGetSplitOrdercodes("MS-G/1200x600x1500/4x200/P", Double.NaN, Double.NaN, codes, amounts, accessories, accessoryAmounts))
#Enable Warning BC40000
            Assert.Empty(codes)
        End Sub

    End Class

End Namespace
