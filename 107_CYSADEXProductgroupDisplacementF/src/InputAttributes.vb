''' <summary>
''' Identifies input values by the codes 1 to 11, with 0 meaning Undefined.
''' </summary>
Public Enum InputAttributes
    Undefined = 0
    Quantity = 1
    RoomHeight = 2
    RoomSide1 = 3
    RoomSide2 = 4
    SpecificPower = 5
    tAL = 6
    tRtB = 7
    tZL = 8
    VolumeFlow = 9
    VolumeflowRoom = 10
    tR = 11
End Enum
