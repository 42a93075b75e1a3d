''' <summary>
''' None is 0, and each class value equals its digit, from V1 to V9.
''' </summary>
<CLSCompliant(True)>
Public Enum VClass
    None = 0
    V1 = 1
    V2 = 2
    V3 = 3
    V4 = 4
    V5 = 5
    V6 = 6
    V7 = 7
    V8 = 8
    V9 = 9
End Enum
