''' <summary>
''' Integer-backed installation block codes; None is 0, the rest 1 to 9.
''' </summary>
Public Enum InstallationBlock As Integer
    None = 0
    ER = 1
    EQ = 2
    WV = 3
    TQ = 4
    E = 5
    B = 6
    WA = 7
    GL = 8
    WE = 9
End Enum
