''' <summary>
''' Implementers update their ASi power from a flag saying whether ASEM modules are present.
''' </summary>
Public Interface IASiPowerUpdatetable
    Sub UpdateAsiPower(hasASEMModules As Boolean)
End Interface
