''' <summary>
''' Air-diffuser operating modes: Cooling is 0, and each later member counts up by one.
''' </summary>
Public Enum CoolHeatOperation
    Cooling = 0
    Heating_Horizontal
    Heating_Vertical
    Isothermal
    IsothermalZeroAngle
    CoolingHeating
End Enum
