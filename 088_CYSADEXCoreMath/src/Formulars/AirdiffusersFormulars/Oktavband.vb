' Names the eight octave bands from 63 Hz to 8 kHz with consecutive indices 0 to 7.
Imports CYSADEX.Core.Extensions
Namespace Formulars.AirdiffusersFormulars
    Public Enum Oktavband
        Hz63 = 0
        Hz125 = 1
        Hz250 = 2
        Hz500 = 3
        Hz1000 = 4
        Hz2000 = 5
        Hz4000 = 6
        Hz8000 = 7
    End Enum

End Namespace
