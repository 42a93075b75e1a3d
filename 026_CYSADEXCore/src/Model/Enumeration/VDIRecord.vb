' VDI record numbers. Empty is zero and every other member equals its record number.
Namespace Model.Enumeration
Public Enum VDIRecord
    Empty
    _VDI200 = 200
    _VDI250 = 250
    _VDI260 = 260
    _VDI300 = 300
    _VDI350 = 350
    _VDI360 = 360
    _VDI400 = 400
    _VDI450 = 450
    _VDI460 = 460
    _VDI500 = 500
    _VDI550 = 550
    _VDI560 = 560
    _VDI700 = 700
End Enum
End Namespace
