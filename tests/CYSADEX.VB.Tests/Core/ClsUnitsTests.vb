' Checks how clsUnits formats a stored value for a location key and which unit label it gives,
' including rounding, offsets and limit markers. The constructor switches the thread culture to
' invariant so that numbers format with a dot. Dispose puts back the culture captured when the
' instance was built, and since xUnit builds a new instance for each test, every test runs inside
' this switch.
Imports System.Globalization
Imports System.Threading
Imports Tools.Interchange
Imports Xunit

Namespace Core

    ''' <summary>
    ''' Unit conversion of clsUnits: a stored value is shown as value times Factor plus Offset, with
    ''' the factors of the location the catalogue was made for.
    ''' </summary>
    Public Class ClsUnitsTests
        Implements IDisposable

        ''' <summary>
        ''' Read in the field initialiser, before the constructor body replaces it.
        ''' </summary>
        Private ReadOnly _culture As CultureInfo = Thread.CurrentThread.CurrentCulture

        Public Sub New()
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Thread.CurrentThread.CurrentCulture = _culture
        End Sub

        <Fact>
        Public Sub DisplayValue_ConvertsAStoredVolumeFlowByTheLocationsUnit()
            Dim litres As New clsUnits("DE_lps")
            Dim cubicMetres As New clsUnits("DE_m3ph")
            Dim imperial As New clsUnits("US")

            Assert.Equal("100", litres.DisplayValue(100, clsUnits.eUnit.AirVolumeflowRoom))
            Assert.Equal("l/s", litres.Unit(clsUnits.eUnit.AirVolumeflowRoom))
            ' 100 × 3.6 = 360, shown as a whole number.
            Assert.Equal("360", cubicMetres.DisplayValue(100, clsUnits.eUnit.AirVolumeflowRoom))
            Assert.Equal("m³/h", cubicMetres.Unit(clsUnits.eUnit.AirVolumeflowRoom))
            Assert.Equal("212", imperial.DisplayValue(100, clsUnits.eUnit.AirVolumeflowRoom))
            Assert.Equal("cfm", imperial.Unit(clsUnits.eUnit.AirVolumeflowRoom))
            Assert.Equal("9.84", imperial.DisplayValue(0.25, clsUnits.eUnit.DistanceMilliMeter))
            Assert.Equal("3412", imperial.DisplayValue(1000, clsUnits.eUnit.Power))
        End Sub

        <Fact>
        Public Sub DisplayValue_AddsTheOffsetAfterTheFactor()
            Dim imperial As New clsUnits("US")

            ' 20 × 1.8 + 32 = 68, shown with one decimal.
            Assert.Equal("68.0", imperial.DisplayValue(20, clsUnits.eUnit.TemperatureRelativ))
            Assert.Equal("F", imperial.Unit(clsUnits.eUnit.TemperatureRelativ))
        End Sub

        <Fact>
        Public Sub DisplayValue_ShowsTheLimitOnlyForTheSideAsked()
            Dim metric As New clsUnits("DE_lps")

            ' 3 lies under the low limit of 5, so by default it shows as "<5"; asking only for the
            ' high side shows the plain value.
            Assert.Equal("<5", metric.DisplayValue(3, clsUnits.eUnit.AirPressureDrop))
            Assert.Equal("3", metric.DisplayValue(3, clsUnits.eUnit.AirPressureDrop, clsUnits.eLimit.High))
            Assert.Equal("12", metric.DisplayValue(12, clsUnits.eUnit.AirPressureDrop))
        End Sub

    End Class

End Namespace
