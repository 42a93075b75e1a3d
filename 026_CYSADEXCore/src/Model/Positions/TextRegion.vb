' Text regions. XCubeAccessories aliases Standard, so both equal zero.
Namespace Model.Positions
Public Enum TextRegion
    Standard
    Last
    PossiblyControlled
    PositionList
    DACH
    GERMANY
    XCubeAccessories = Standard
End Enum
End Namespace
