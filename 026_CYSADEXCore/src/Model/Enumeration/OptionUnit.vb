Namespace Model.Enumeration
''' <summary>
''' Für eine Option oder einen Optionsflavour gibt es die Möglichkeit den Dimensionsbezug anzugeben
''' </summary>
Public Enum OptionUnit
    ''' <summary>
    ''' The brackets only escape the name. This is None with value 0, the same as
    ''' OptionUnitFormat.None below.
    ''' </summary>
    [None]
    LiterPerSek
    CubicMeterPerHour 'Kubikmeter pro Stunde
    Imperial
End Enum

Public Enum OptionUnitFormat
    None
    UnitVolumflow
    UnitValueVolumflow
    UnitPressure
    UnitValuePressure
    UnitPressureDropLabControl
    GenericUnitVolumflow
    GenericUnitPressure
    DefaultUnits
    DefaultUnitsWithValue
    DefaultDiameterUnits
    DefaultDiameterUnitsWithValue
    TorqueSpringControlUnitFormat
End Enum
End Namespace
