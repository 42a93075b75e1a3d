''' <summary>
''' Cover grille kind at an installation end: none, supply, extract, or two grilles.
''' </summary>
Public Enum KindOfCoverGrille
    none
    supply
    extract
    twoCoverGrilles
End Enum
