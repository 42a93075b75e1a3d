''' <summary>
''' Only two values exist: 0 for the no-register names and 1, which is shared by every register
''' name.
''' </summary>
<CLSCompliant(True)>
Public Enum KindOfHeatRegister
    None = 0
    PreheatRegister
    No_Selection = None
    without = None
    electric = PreheatRegister
    Electronic = PreheatRegister
    Water = PreheatRegister
End Enum
