''' <summary>
''' Only the values 0 and 1 exist, with Undefined and Steam as aliases of them.
''' </summary>
<CLSCompliant(True)>
Public Enum HumidifierSelection
    None = 0
    Humidifier = 1
    Undefined = None
    Steam = Humidifier
End Enum
