''' <summary>
''' None is 0, and each class value equals its digit, from SFP1 to SFP7.
''' </summary>
<CLSCompliant(True)>
Public Enum SFPClass
    None = 0
    SFP1 = 1
    SFP2 = 2
    SFP3 = 3
    SFP4 = 4
    SFP5 = 5
    SFP6 = 6
    SFP7 = 7
End Enum
