''' <summary>
''' None is 100 and Fehler is 0, so an unset value reads as Fehler rather than None.
''' </summary>
<CLSCompliant(True)>
Public Enum EnergyLabel
    None = 100
    APlus = 1
    A = 2
    B = 3
    C = 4
    Fehler = 0
End Enum
