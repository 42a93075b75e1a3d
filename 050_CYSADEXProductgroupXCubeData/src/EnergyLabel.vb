''' <summary>
''' None is 100, not 0, so a zero value is none of these members.
''' </summary>
<CLSCompliant(True)>
Public Enum EnergyLabel
    None = 100
    APlus = 1
    A = 2
    B = 3
End Enum
