''' <summary>
''' Values of the spigot type read as a number: 0, the spigot type O, means the diffuser has no
''' spigot and its size part no spigot dimensions.
''' </summary>
Public Enum UShortEnum As UShort
    NotAvailable = 0
End Enum
