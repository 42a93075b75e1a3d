''' <summary>
''' Carries the figures of one calculated operating point: air flow, pressures, density, speed,
''' power, current, efficiencies and sound levels. The two weighted spectra are lists of GraphPoint,
''' whose Y values cannot drop below zero.
''' </summary>
Public Class CalculationData
    Public Property AirFlow As Double
    Public Property StaticPressure As Double
    Public Property Density As Double
    Public Property TotalPressure As Double
    Public Property RotationSpeed As Double
    Public Property InputPower As Double
    Public Property Current As Double
    Public Property TotalEfficiency As Double
    Public Property StaticEfficiency As Double
    Public Property SoundPowerOutlet As Double
    Public Property SoundPowerInlet As Double
    Public Property WeightedSoundPowerOutlet As Double
    Public Property WeightedSoundPowerInlet As Double
    Public Property SoundPressure As Double
    Public Property WeightedSoundPressure As Double
    Public Property WeightedSpectrumInlet As List(Of GraphPoint)
    Public Property WeightedSpectrumOutlet As List(Of GraphPoint)

End Class
