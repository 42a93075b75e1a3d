Imports System.IO
Imports CYSADEX.Application.API.Silencers
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Lib
Imports Tools.OrderCode
Imports Xunit

Namespace Silencers

    ''' <summary>
    ''' The silencer calculation API as another program calls it: Init on the folder of the
    ''' program's files (the shipped database beside them), then the calculations on the silencer
    ''' rows of that database; and the splitter rule of the order-code dialog.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class SilencerCalculationTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.SilencerApi." & Guid.NewGuid().ToString("N"))
        Private ReadOnly _currentDirectory As String = Directory.GetCurrentDirectory()
        Private ReadOnly _service As ISilencersService = New SilencersService()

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
        ''' A splitter silencer with casing (one unit) and one without casing, which is delivered
        ''' as 2 x 2 parts of its height and length, each part priced per splitter with its mounting
        ''' material.
        ''' </summary>
        <Fact>
        Public Sub Api_ComputesTwoSilencersByOrderCode_AndSplitsTheOneWithoutCasing()
            Dim message As String = Nothing
            Dim values = _service.GetSpecificSilencerByOrderCode("MSA200-100-4-PL/1200x600x1500", Double.NaN, Double.NaN, 1000, message)

            Assert.Equal(String.Empty, message)
            ' Pressure drop, slot velocity (1 m³/s through 4 slots of 0.1 x 0.6 m), the eight
            ' insertion loss bands, the nine sound power values and the weight.
            Assert.Equal(20, values.Length)
            Assert.Equal(12.5, values(0), 1)
            Assert.Equal(4.17, values(1), 2)
            Assert.Equal(28.8, values(4), 1)
            Assert.Equal(120.0, values(19))

            Dim codes As String() = Nothing, amounts As Integer() = Nothing, accessories As String() = Nothing, accessoryAmounts As Integer() = Nothing
#Disable Warning BC40000
            Assert.True(_service.TryGetSplitOrdercodes("MKA200-100-6-F/2600x2000x1800", Double.NaN, Double.NaN, codes, amounts, accessories, accessoryAmounts))
#Enable Warning BC40000
            Assert.Equal({"MKA200-0-6-F/0x1000x900"}, codes)
            Assert.Equal({24}, amounts)
            Assert.Equal({"E320GX4", "E316DE2"}, accessories)
            Assert.Equal({24, 48}, accessoryAmounts)
        End Sub

        ''' <summary>
        ''' Thicker splitters damp the low octaves more; at 4 and 8 kHz the two thicknesses are
        ''' measured alike. Slot width 100 mm and length 1500 mm are measured rows of both.
        ''' </summary>
        <Fact>
        Public Sub InsertionLoss_PerOctave_ForTwoSplitterThicknesses()
            Dim thin = _service.CalulateInsertionLoss("MSA100", 100, 100, 1500)
            Dim thick = _service.CalulateInsertionLoss("MSA200", 200, 100, 1500)

            Assert.Equal({4.3, 8.6, 18.7, 36.0, 47.5, 43.2, 31.7, 23.0}, thin.Select(Function(d) System.Math.Round(d, 1)))
            Assert.Equal({8.6, 15.8, 28.8, 43.2, 50.0, 43.2, 31.7, 23.0}, thick.Select(Function(d) System.Math.Round(d, 1)))
        End Sub

        ''' <summary>Between measured lengths the loss is read on the straight line between them.</summary>
        <Fact>
        Public Sub InsertionLoss_BetweenTwoMeasuredLengths_IsInterpolated()
            Dim atMeasured1000 = _service.CalulateInsertionLoss("MSA200", 200, 100, 1000)(0)
            Dim atMeasured1500 = _service.CalulateInsertionLoss("MSA200", 200, 100, 1500)(0)

            Assert.Equal((atMeasured1000 + atMeasured1500) / 2, _service.CalulateInsertionLoss("MSA200", 200, 100, 1250)(0), 6)
        End Sub

        ''' <summary>The pressure drop goes with the square of the face velocity.</summary>
        <Fact>
        Public Sub PressureDrop_RisesWithTheVolumeFlow()
            Dim atHalf = _service.CalculateAirPressureDrop("MSA", 500, 200, 100, 1200, 600, 1500)
            Dim atFull = _service.CalculateAirPressureDrop("MSA", 1000, 200, 100, 1200, 600, 1500)

            Assert.True(atHalf > 0)
            Assert.Equal(4 * atHalf, atFull, 6)
            Assert.Equal(0.0, _service.CalculateAirPressureDrop("MSA", 0, 200, 100, 1200, 600, 1500))
        End Sub

        ''' <summary>
        ''' The series' rule refuses a perforated plate (PL) on 100 mm splitters and names the
        ''' fleece (PF) instead; the same surface on 200 mm splitters passes.
        ''' </summary>
        <Fact>
        Public Sub SplitterRule_RefusesAPerforatedPlateOn100mmSplitters()
            Dim rule = Tools.Zalnero.GetRules("MSA").Single(Function(r) r.Control = "MSB")
            Dim refused As New SilencersOrderCode("MSA100-200-4-PL/1200x600x1500")
            Dim accepted As New SilencersOrderCode("MSA200-100-4-PL/1200x600x1500")

            Assert.True(refused.EvaluateOrdercode(rule.RuleOption, rule.RulePart))
            Assert.True(refused.Query(rule.BadValue, OrdercodeHelper.StringToOrderCodePart(rule.LookPart)))
            Assert.Equal("PF", rule.GoodValue)
            Assert.False(accepted.EvaluateOrdercode(rule.RuleOption, rule.RulePart))
        End Sub

        ''' <summary>
        ''' The selection data of a series that no node of the list names, such as CAH-2014 (circular
        ''' silencers), takes its category and type from the whole series name.
        ''' </summary>
        <Fact>
        Public Sub SelectionDataOfASeriesNoNodeNames_TakesTheCategoryAndTypeOfThatSeries()
            Dim data As New SilencersSelectionData(New String() {"CAH-2014"})

            Assert.Equal(AttenuatorCategory.Circular, data.ProductSelectionData.Category)
            Assert.Equal(AttenuatorType.CircularFreeCrossSection, data.ProductSelectionData.Type)
        End Sub

    End Class

End Namespace
