''' <summary>
''' Each size's value equals the number in its name, so R4200 is 4200; None is 0.
''' </summary>
<CLSCompliant(True)>
Public Enum XCubeType
    None = 0
    P1230 = 1230
    R1300 = 1300
    P1800 = 1800
    R2000 = 2000
    P2400 = 2400
    R3000 = 3000
    P3600 = 3600
    R4200 = 4200
    R5250 = 5250
End Enum
