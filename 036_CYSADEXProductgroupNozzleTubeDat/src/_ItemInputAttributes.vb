''' <summary>
''' Names the input values an item can carry, with Undefined first so it is the zero default.
''' </summary>
Public Enum InputAttributes
    Undefined
    AssemblyHeight
    BlowDirection
    Diameter
    DistanceX
    NozzleDistance
    NumberOfOutlets
    OrientationRoom
    Quantity
    ResidenceHeight
    RoomHeight
    RoomSide1
    RoomSide2
    RowsInner
    RowsOuter
    SpecificPower
    tAL
    tRtB
    tZL
    TubeDistance
    TubeLength
    VolumeFlow
    VolumeflowRoom
End Enum


Public Enum direction
    ''' <summary>
    ''' down is the zero default.
    ''' </summary>
    down
    up
End Enum
