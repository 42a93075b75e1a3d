''' <summary>
''' DN20 to DN125 map to the consecutive values 2 through 10, and no member has the value 1.
''' </summary>
<CLSCompliant(True)>
Public Enum CoilMainfoldsDiameter
    None = 0
    DN20 = 2
    DN25 = 3
    DN32 = 4
    DN40 = 5
    DN50 = 6
    DN65 = 7
    DN80 = 8
    DN100 = 9
    DN125 = 10
End Enum
