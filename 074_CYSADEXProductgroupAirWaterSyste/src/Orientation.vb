''' <summary>
''' Wizard row direction; for grid lengths, Lengthwise selects the raster's SizeY and any other
''' value selects SizeX.
''' </summary>
Public Enum Orientation
    Undefined = 0
    Widthwise = 1
    Lengthwise = 2
End Enum
