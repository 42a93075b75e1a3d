''' <summary>
''' Implicit values 0 to 3 follow declaration order, so None is the default.
''' </summary>
<CLSCompliant(True)>
Public Enum DeviceType
    None
    DuctlHeater
    ModuleCooler
    ModuleHeater
End Enum
