''' <summary>
''' Members are alphabetical with FixedAll as 0; inserting one alphabetically shifts later values.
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
End Enum
