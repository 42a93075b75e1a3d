''' <summary>
''' Values 1 to 6 follow declaration order, not the number in each name, and F19MinusF17 is 7.
''' </summary>
<CLSCompliant(True)>
Public Enum FilterProduct
    None = 0
    F16 = 1
    F17 = 2
    F18 = 3
    F19 = 4
    F23 = 5
    F24 = 6
    F19MinusF17 = 7
End Enum
