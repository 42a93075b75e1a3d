''' <summary>
''' Codes skip 6 to 8, 14 and 15; never reuse or shift a value.
''' </summary>
<CLSCompliant(True)>
Public Enum CoilFluidType
    None = 0
    Water = 1
    ESSOTHERM500 = 2
    UserSpecifiedFluid = 3
    R134a = 4   ' Secession coolant 2018 Jan
    R22 = 5     ' Secession coolant 2018 Jan
    Steam = 9
    SeaWater = 10
    Therminol66 = 11
    R407c = 12  ' new coolant in 2018 Jan
    R404a = 13
    R410a = 16
End Enum
