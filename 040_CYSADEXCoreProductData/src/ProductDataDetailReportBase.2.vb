''' <summary>
''' Acoustic value kinds and eight octave-band frequencies, each indexed from zero.
''' </summary>
Public Enum AcousticTypes
    Generated = 0
    Radiated = 1
    InsertionLoss = 2
End Enum

Public Enum OctaveFrequencies
    Hz0063 = 0
    Hz0125 = 1
    Hz0250 = 2
    Hz0500 = 3
    Hz1000 = 4
    Hz2000 = 5
    Hz4000 = 6
    Hz8000 = 7
End Enum
