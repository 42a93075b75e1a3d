''' <summary>
''' Stores one sound value per octave band plus an overall total. The copy constructor reads every
''' field of the given instance, so passing Nothing raises an exception. The parameterless
''' constructor leaves all values at zero. FanOut fills Acoustics625 from the 63 band readings, so
''' that property holds the 63 band value.
''' </summary>
Public Class AcousticsFrequencies
    Public Property AcousticsTotal As Double
    Public Property Acoustics625 As Double
    Public Property Acoustics125 As Double
    Public Property Acoustics250 As Double
    Public Property Acoustics500 As Double
    Public Property Acoustics1000 As Double
    Public Property Acoustics2000 As Double
    Public Property Acoustics4000 As Double
    Public Property Acoustics8000 As Double
    Public Sub New(Acousticsout As AcousticsFrequencies)
        AcousticsTotal = Acousticsout.AcousticsTotal
        Acoustics625 = Acousticsout.Acoustics625
        Acoustics125 = Acousticsout.Acoustics125
        Acoustics250 = Acousticsout.Acoustics250
        Acoustics500 = Acousticsout.Acoustics500
        Acoustics1000 = Acousticsout.Acoustics1000
        Acoustics2000 = Acousticsout.Acoustics2000
        Acoustics4000 = Acousticsout.Acoustics4000
        Acoustics8000 = Acousticsout.Acoustics8000
    End Sub
    Public Sub New()
        'nothing
    End Sub
End Class
