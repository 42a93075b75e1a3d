''' <summary>
''' Only two values exist, 0 and 1, and every other member is an alias of one of them.
''' </summary>
<CLSCompliant(True)>
Public Enum ChillerSelection
    None = 0
    Chiller = 1
    NoSelection = None
    CoolerPKWModul = Chiller
    Water = Chiller
End Enum
