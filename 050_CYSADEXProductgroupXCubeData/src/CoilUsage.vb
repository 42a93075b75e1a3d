''' <summary>
''' Heating and Cooling get the implicit values 1 and 2, and the remaining names are aliases of 0, 1
''' or 2.
''' </summary>
<CLSCompliant(True)>
Public Enum CoilUsage
    None = 0
    Heating
    Cooling
    Unknown = None
    NoSelection = None
    Heater = Heating
    HeaterChiller = Cooling
End Enum
