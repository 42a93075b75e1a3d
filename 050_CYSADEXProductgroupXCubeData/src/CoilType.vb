''' <summary>
''' The explicit values 1, 2, 13 and 94 are not consecutive; None is 0.
''' </summary>
<CLSCompliant(True)>
Public Enum CoilType
    None = 0
    P60 = 1
    P3012 = 2
    P30 = 13
    P40 = 94
End Enum
