''' <summary>
''' None is 0, and each class value equals its digit, from P1 to P7.
''' </summary>
<CLSCompliant(True)>
Public Enum PClass
    None = 0
    P1 = 1
    P2 = 2
    P3 = 3
    P4 = 4
    P5 = 5
    P6 = 6
    P7 = 7
End Enum
