''' <summary>
''' Selects which size is meant: the complete unit, the diffuser or the spigot.
''' </summary>
Public Enum SizeParts
    Complete
    Diffuser
    Spigot
End Enum
