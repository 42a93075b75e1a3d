''' <summary>
''' Names nine SI values numbered from 1, so SI_Width is 2 and SI_SpigotDiameter is 9.
''' </summary>
Public Enum eSISubs
    SI_Standard = 1
    SI_Width
    SI_Height
    SI_Depth
    SI_Diameter
    SI_NumberOfSpigots
    SI_SpigotWidth
    SI_SpigotDepth
    SI_SpigotDiameter
End Enum
