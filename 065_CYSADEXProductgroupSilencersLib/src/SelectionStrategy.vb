''' <summary>
''' Eight distinct values, 0 to 7, one per fixed-dimension combination. Each later member is an
''' alias with the words reversed, equal to its target, so either spelling selects the same
''' strategy.
''' </summary>
Public Enum SelectionStrategy
    FixedAll
    FixedDiameter
    FixedHeight
    FixedHeightAndLength
    FixedHeightAndWidth
    FixedLength
    FixedLengthAndWidth
    FixedWidth
    AllFixed = FixedAll
    DiameterFixed = FixedDiameter
    HeightFixed = FixedHeight
    HeightAndLengthFixed = FixedHeightAndLength
    HeightAndWidthFixed = FixedHeightAndWidth
    LengthFixed = FixedLength
    LengthAndWidthFixed = FixedLengthAndWidth
    WidthFixed = FixedWidth
End Enum
