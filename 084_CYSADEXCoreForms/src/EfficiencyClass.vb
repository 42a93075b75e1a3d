''' <summary>
''' Efficiency grades from None to C; Ass is an alias equal to None.
''' </summary>
Public Enum EfficiencyClass
    None
    APlus
    A
    B
    C
    Ass = None
End Enum
