''' <summary>
''' Spigot type codes run O=0, E=1, RO=2 and RU=3, and Circular and Circular_02 are aliases of RO
''' and RU.
''' </summary>
Public Enum SpigotTypeCode
    O
    E
    RO
    RU
    Circular = RO
    Circular_02 = RU
End Enum
