''' <summary>
''' Slot spreading choice, copied into SlotType when the outlet layout is built.
''' </summary>
Public Enum Spreading
    Undefined = 0
    Continuous = 1
    Discrete = 2
End Enum
