''' <summary>
''' None is 0 and the four coil kinds take the implicit values 1 to 4 in declaration order; every
''' remaining member aliases one of these five values.
''' </summary>
<CLSCompliant(True)>
Public Enum KindOfCoil
    None = 0
    electric
    PWW_Duct
    PWW_Modul
    PWW_PKW_Modul
    No_Selection = None
    NoSelection = None
    ElectricHeater = electric
    DuctHeaterPWW = PWW_Duct
    HeaterModulPWW = PWW_Modul
    HeaterPWWChillerPKW = PWW_PKW_Modul
    Chilled_Water_Cooling_Coil = PWW_PKW_Modul
End Enum
