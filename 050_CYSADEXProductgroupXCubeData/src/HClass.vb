''' <summary>
''' None is 0, and each class value equals its digit, so H4 is 4.
''' </summary>
<CLSCompliant(True)>
Public Enum HClass
    None = 0
    H1 = 1
    H2 = 2
    H3 = 3
    H4 = 4
    H5 = 5
    H6 = 6
End Enum
