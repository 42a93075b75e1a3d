' Converts a value of a given unit from the UI value to SI and back.
Imports Tools.Interchange
Public Interface ISystemOfUnitsConversionService
    Function ConvertFromUItoSI(uiValue As Double, unit As clsUnits.eUnit) As Double
    Function ConvertFromSItoUI(siValue As Double, unit As clsUnits.eUnit) As Double
End Interface
