''' <summary>
''' Frame values are 11 to 19, 25 and 36, and their order differs from the declaration order; None
''' is 0.
''' </summary>
<CLSCompliant(True)>
Public Enum CoilFrame
    None = 0

    Inox304_15 = 16
    Inox304_2 = 17
    Inox304_25 = 18

    Inox316_15 = 25
    Inox316_2 = 36

    Al2 = 15

    FeZn15 = 11
    FeZn2 = 12
    FeZn25 = 13
    FeZn3 = 14

    Cu2 = 19
End Enum
