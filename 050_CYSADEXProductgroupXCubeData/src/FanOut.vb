''' <summary>
''' Holds fan calculation results. The FanResult constructor copies shaftPower. It puts the LW6 band
''' values and LWA6 total into AcousticsPush, and the LW5 values and LWA5 total into AcousticsPull.
''' The 63 band goes into Acoustics625 on both. This constructor does not set PClass, SFPValue,
''' TotalPressureLost, PressureLossStartOrWorkingPoint, FanSpeed, PressureIncrease or
''' TotalEfficiency, so they keep default values until assigned. The parameterless constructor
''' leaves both acoustic spectra as Nothing, so callers must assign them before reading their bands.
''' </summary>
Public Class FanOut
    Public Property PClass As PClass
    Public Property ShaftPower As Double
    Public Property SFPValue As Double
    Public Property AcousticsPush As AcousticsFrequencies
    Public Property AcousticsPull As AcousticsFrequencies
    Public Property TotalPressureLost As Double
    Public Property PressureLossStartOrWorkingPoint As Double
    Public Property FanSpeed As Double
    Public Property PressureIncrease As Double
    Public Property TotalEfficiency As Double
    Public Sub New(fanout As FanResult)
        ShaftPower = fanout.shaftPower
        AcousticsPush = New AcousticsFrequencies
        AcousticsPush.Acoustics125 = fanout.LW6_125
        AcousticsPush.Acoustics625 = fanout.LW6_63
        AcousticsPush.Acoustics250 = fanout.LW6_250
        AcousticsPush.Acoustics500 = fanout.LW6_500
        AcousticsPush.Acoustics1000 = fanout.LW6_1000
        AcousticsPush.Acoustics2000 = fanout.LW6_2000
        AcousticsPush.Acoustics4000 = fanout.LW6_4000
        AcousticsPush.Acoustics8000 = fanout.LW6_8000
        AcousticsPush.AcousticsTotal = fanout.LWA6
        AcousticsPull = New AcousticsFrequencies
        AcousticsPull.Acoustics125 = fanout.LW5_125
        AcousticsPull.Acoustics625 = fanout.LW5_63
        AcousticsPull.Acoustics250 = fanout.LW5_250
        AcousticsPull.Acoustics500 = fanout.LW5_500
        AcousticsPull.Acoustics1000 = fanout.LW5_1000
        AcousticsPull.Acoustics2000 = fanout.LW5_2000
        AcousticsPull.Acoustics4000 = fanout.LW5_4000
        AcousticsPull.Acoustics8000 = fanout.LW5_8000
        AcousticsPull.AcousticsTotal = fanout.LWA5
    End Sub
    Public Sub New()
        'nothing
    End Sub
End Class
